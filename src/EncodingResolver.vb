' Resolves the Encoding member of four Photoshop save-option types. InitializeMetadata registers
' one nested action per subject type in _actions. Each action's CanHandle compares the TypeId of
' the previous accessor result with its own subject type, and its Execute reads Encoding from that
' object through late binding and wraps it in a typed result. DCS1, DCS2 and EPS options yield a
' save-encoding result, while PDF options yield a PDF-encoding-type result, which is why
' ResultTypeIds lists two ids.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

''' <summary>
''' The MEF Export attribute publishes the class under the IElementResolver contract, so a
''' composition container that imports that contract can discover it without a direct reference.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class EncodingResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Each action is built with 0 as its attributes value and added to _actions, one per id listed
    ''' in SubjectTypeIds, so the two must be kept in step when a save-option type is added or
    ''' removed.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Photoshop.dcs1_saveoptions.encoding
        Dim action1 As New action_dcs1_saveoptions_encoding(0)
        _actions.Add(action1)
        ' Photoshop.dcs2_saveoptions.encoding
        Dim action2 As New action_dcs2_saveoptions_encoding(0)
        _actions.Add(action2)
        ' Photoshop.epssaveoptions.encoding
        Dim action3 As New action_epssaveoptions_encoding(0)
        _actions.Add(action3)
        ' Photoshop.pdfsaveoptions.encoding
        Dim action4 As New action_pdfsaveoptions_encoding(0)
        _actions.Add(action4)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Encoding"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Builds a comma-separated list with no spaces, in the same order the actions are
            ' registered; for ids A, B, C and D the result is "A,B,C,D".
            Return PhotoshopDCS1_SaveOptionsType.Id + "," + PhotoshopDCS2_SaveOptionsType.Id + "," + _
            PhotoshopEPSSaveOptionsType.Id + "," + PhotoshopPDFSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' There are two result ids because the PDF action produces a different result type
            ' from the other three actions.
            Return PhotoshopPsSaveEncodingType.Id + "," + PhotoshopPsPDFEncodingTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.encoding"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "encoding"
        End Get
    End Property

    Public Class action_dcs1_saveoptions_encoding
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Passes the subject name string, the attributes, and then the subject and result type
            ' ids to the base constructor.
            MyBase.New("dcs1_saveoptions", attributes, PhotoshopDCS1_SaveOptionsType.Id, PhotoshopPsSaveEncodingType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Matching is by exact TypeId string equality with the previous result, so any other
            ' save-option type is rejected here and left to its sibling action; a missing prev or
            ' prev.result raises NullReferenceException.
            If accessor.prev.result.TypeId = PhotoshopDCS1_SaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim target As Object = accessor.prev.result.Obj
            ' This is a late-bound read because target is typed Object, so the member is looked up
            ' at run time and a missing Encoding member raises MissingMemberException.
            Dim value As Object = target.Encoding
            accessor.result = PhotoshopPsSaveEncodingType.Result(value)
            ' The wrapped result is stored on the accessor, with resolved set, and is also
            ' returned to the caller.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_dcs2_saveoptions_encoding
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("dcs2_saveoptions", attributes, PhotoshopDCS2_SaveOptionsType.Id, PhotoshopPsSaveEncodingType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim target As Object = accessor.prev.result.Obj
            Dim value As Object = target.Encoding
            accessor.result = PhotoshopPsSaveEncodingType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_epssaveoptions_encoding
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("epssaveoptions", attributes, PhotoshopEPSSaveOptionsType.Id, PhotoshopPsSaveEncodingType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopEPSSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim target As Object = accessor.prev.result.Obj
            Dim value As Object = target.Encoding
            accessor.result = PhotoshopPsSaveEncodingType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_pdfsaveoptions_encoding
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, PhotoshopPsPDFEncodingTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim target As Object = accessor.prev.result.Obj
            Dim value As Object = target.Encoding
            ' Unlike the three sibling actions, the PDF value is wrapped as a PDF encoding type,
            ' matching the result id given in this action's constructor.
            accessor.result = PhotoshopPsPDFEncodingTypeType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
