' Resolves a BitsPerChannel member on four kinds of Photoshop subjects: camera RAW open options,
' documents, PDF open options and raw-format open options. InitializeMetadata registers one nested
' action per subject type in the inherited _actions list. Each action's CanHandle matches the
' previous step's result by type id. Its Execute then reads BitsPerChannel from that result's
' wrapped object and stores the wrapped value back on the accessor. The Export attribute publishes
' the class to MEF as an IElementResolver, so a composition container can discover it without a
' direct reference.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class BitsPerChannelResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()
        ' Each action gets [Default] as its attributes, and the four are added in the same order
        ' as the ids listed in SubjectTypeIds.
        Dim act_camerarawopenoptions_bitsperchannel As action_camerarawopenoptions_bitsperchannel = New action_camerarawopenoptions_bitsperchannel([Default])
         _actions.Add(act_camerarawopenoptions_bitsperchannel)

        Dim act_document_bitsperchannel As action_document_bitsperchannel = New action_document_bitsperchannel([Default])
         _actions.Add(act_document_bitsperchannel)

        Dim act_pdfopenoptions_bitsperchannel As action_pdfopenoptions_bitsperchannel = New action_pdfopenoptions_bitsperchannel([Default])
         _actions.Add(act_pdfopenoptions_bitsperchannel)

        ' Unlike the other three, this action yields an IntegerType result, which is why
        ' ResultTypeIds lists two types.
        Dim act_rawformatopenoptions_bitsperchannel As action_rawformatopenoptions_bitsperchannel = New action_rawformatopenoptions_bitsperchannel([Default])
         _actions.Add(act_rawformatopenoptions_bitsperchannel)

    End Sub

    
    Public Overrides ReadOnly Property Name As String
        Get
            Return "BitsPerChannel"
        End Get
    End Property

    
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Four subject ids joined by three commas with no spaces, one per registered action;
            ' an action for a new subject type needs its id added here too.
            Return PhotoshopCameraRAWOpenOptionsType.id + "," + PhotoshopDocumentType.id + "," + PhotoshopPDFOpenOptionsType.id + "," + PhotoshopRawFormatOpenOptionsType.id
        End Get
    End Property

    
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Two result ids: the bits-per-channel type produced by three actions, and IntegerType
            ' produced by the raw-format action.
            Return PhotoshopPsBitsPerChannelTypeType.id + "," + IntegerType.id
        End Get
    End Property

    ''' <summary>
    ''' Shared so the id is available without an instance; TypeId returns the same string, so both
    ''' views stay equal.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.bitsperchannel"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Lowercase form of Name, matching the part of Id after the "photoshop." prefix.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "bitsperchannel"
        End Get
    End Property


    ''' <summary>
    ''' Handles camera RAW open options; the third base argument matches the type id tested in
    ''' CanHandle, and the fourth matches the type Execute wraps its value in.
    ''' </summary>
    Public Class action_camerarawopenoptions_bitsperchannel : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("camerarawopenoptions", attributes, cyrevan.script.photoshop.PhotoshopCameraRAWOpenOptionsType.id, cyrevan.script.photoshop.PhotoshopPsBitsPerChannelTypeType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Exact string match on the previous result's type id; accessor.prev and its result
            ' are expected to be set before this is called.
            If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Does no type check of its own, so it relies on CanHandle having accepted the subject
        ''' first.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.BitsPerChannel
            ' Wraps the native value in the bits-per-channel type so later steps see the declared
            ' result type id.
            accessor.result = PhotoshopPsBitsPerChannelTypeType.Result(nativeResult)

            ' Marks the accessor resolved and returns the same object it stored, so callers can
            ' use either the return value or accessor.result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Same pattern as the camera RAW action, keyed on the document type id.
    ''' </summary>
    Public Class action_document_bitsperchannel : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, cyrevan.script.photoshop.PhotoshopDocumentType.id, cyrevan.script.photoshop.PhotoshopPsBitsPerChannelTypeType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.BitsPerChannel
            accessor.result = PhotoshopPsBitsPerChannelTypeType.Result(nativeResult)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Same pattern again, keyed on the PDF open options type id.
    ''' </summary>
    Public Class action_pdfopenoptions_bitsperchannel : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("pdfopenoptions", attributes, cyrevan.script.photoshop.PhotoshopPDFOpenOptionsType.id, cyrevan.script.photoshop.PhotoshopPsBitsPerChannelTypeType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.BitsPerChannel
            accessor.result = PhotoshopPsBitsPerChannelTypeType.Result(nativeResult)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Keyed on raw-format open options, but declares and produces IntegerType instead of the
    ''' bits-per-channel type.
    ''' </summary>
    Public Class action_rawformatopenoptions_bitsperchannel : Inherits ElementResolverAction
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("rawformatopenoptions", attributes, cyrevan.script.photoshop.PhotoshopRawFormatOpenOptionsType.id, cyrevan.script.common.IntegerType.id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopRawFormatOpenOptionsType.id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim subj = accessor.prev.result.Obj
            Dim nativeResult = subj.BitsPerChannel
            ' The value read from raw-format options is wrapped as an integer, so its result type
            ' id differs from the other three actions.
            accessor.result = cyrevan.script.common.IntegerType.Result(nativeResult)

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
 
