' Resolves "InterleaveChannels" for two kinds of Photoshop options: raw-format open options and
' TIFF save options. Each has its own nested action that accepts the previous result only when its
' type id equals that action's subject type, then reads InterleaveChannels and wraps it as a
' boolean result on the accessor. The metadata properties report both subject ids and the single
' boolean result id.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class InterleaveChannelsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' One action for the raw-format open options type and one for the TIFF save options type;
        ' both are registered with a boolean result type.
        Dim a0 = New action_rawformatopenoptions_interleavechannels(0)
        _actions.Add(a0)
        Dim a1 = New action_tiffsaveoptions_interleavechannels(0)
        _actions.Add(a1)

    End Sub

    Class action_rawformatopenoptions_interleavechannels
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("rawformatopenoptions", attributes, PhotoshopRawFormatOpenOptionsType.Id, BooleanType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only when the previous element's result carries the raw-format open options type
        ''' id; every other type id returns False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopRawFormatOpenOptionsType.Id) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Relies on CanHandle having matched first, since it reads InterleaveChannels from the
        ''' previous result without checking its type; it stores the boolean result and sets
        ''' resolved before returning that same result.
        ''' </summary>
        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.InterleaveChannels
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    Class action_tiffsaveoptions_interleavechannels
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same body as the raw-format action; the two differ only in the subject type passed to
        ''' the base constructor and tested in CanHandle.
        ''' </summary>
        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.InterleaveChannels
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class


    Public Overrides ReadOnly Property Name As String
        Get
            Return "InterleaveChannels"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Two ids joined with a comma, in the order the actions are added; adding a subject
            ' type means adding both an action and an entry here.
            Return PhotoshopRawFormatOpenOptionsType.Id & "," & PhotoshopTiffSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.interleavechannels"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "interleavechannels"
        End Get
    End Property

End Class
