' Resolves the "Interlaced" flag for three kinds of Photoshop options objects: save-for-web export
' options, GIF save options and PNG save options. Each kind gets its own nested action, and each
' action accepts a previous result only when its type id equals that action's subject type, then
' reads Interlaced from it and wraps it as a boolean result. The three actions differ only in
' subject type, and SubjectTypeIds lists the same three type ids in the order the actions are
' added.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class InterlacedResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' One action per subject type; each CanHandle compares against a different type class's
        ' Id, and all three are registered with a boolean result.
        Dim a0 = New action_exportoptionssaveforweb_interlaced(0)
        _actions.Add(a0)
        Dim a1 = New action_gifsaveoptions_interlaced(0)
        _actions.Add(a1)
        Dim a2 = New action_pngsaveoptions_interlaced(0)
        _actions.Add(a2)

    End Sub

    Class action_exportoptionssaveforweb_interlaced
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, BooleanType.Id)
        End Sub

        ''' <summary>
        ''' The match is an exact string comparison of the previous result's type id with the
        ''' save-for-web options id; any other type id returns False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Reads Interlaced from the previous result, stores it on the accessor wrapped by
        ''' BooleanType.Result and sets resolved to True alongside it; the object returned is the
        ''' same one stored.
        ''' </summary>
        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Interlaced
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    Class action_gifsaveoptions_interlaced
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("gifsaveoptions", attributes, PhotoshopGIFSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopGIFSaveOptionsType.Id) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same body as the save-for-web action; only the subject type passed to the base
        ''' constructor and tested in CanHandle tells the two apart.
        ''' </summary>
        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Interlaced
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    Class action_pngsaveoptions_interlaced
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("pngsaveoptions", attributes, PhotoshopPNGSaveOptionsType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopPNGSaveOptionsType.Id) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Interlaced
            accessor.result = BooleanType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class


    Public Overrides ReadOnly Property Name As String
        Get
            Return "Interlaced"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A comma-joined list of the three subject type ids, for example "A,B,C" for ids A, B
            ' and C; it must stay in step with the actions added in InitializeMetadata.
            Return PhotoshopExportOptionsSaveForWebType.Id & "," & PhotoshopGIFSaveOptionsType.Id & "," & PhotoshopPNGSaveOptionsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Only one result type is reported because all three actions wrap their value with
            ' BooleanType.
            Return BooleanType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.interlaced"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "interlaced"
        End Get
    End Property

End Class
