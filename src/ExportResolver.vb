' Adds one action, exported through MEF as an IElementResolver, that exports a Photoshop document.
' It takes up to three parameters: ExportIn, ExportAs and Options. CanHandle only accepts a step
' whose previous result is a document. Execute checks how many parameters the script supplied,
' from three down to one, and calls the document's Export with that many arguments. In every case
' the incoming document result is passed on as the step's result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ExportResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The three parameters are added in the order Execute reads them as param1 to param3.
        Dim ACTION_document_export As New action_document_export(ResolverActionAttributes.None)
        Dim paramExportIn As New ElementResolverParameter("ExportIn", StringType.Id, False)
        ACTION_document_export.Add(paramExportIn)
        Dim paramExportAs As New ElementResolverParameter("ExportAs", ObjectType.Id, False)
        ACTION_document_export.Add(paramExportAs)
        Dim paramOptions As New ElementResolverParameter("Options", ObjectType.Id, False)
        ACTION_document_export.Add(paramOptions)
        _actions.Add(ACTION_document_export)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Export"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.export"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "export"
        End Get
    End Property

    Public Class action_document_export
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The checks run from most to fewest parameters, so when a script supplies three, the
            ' three-argument Export is used even if the other checks would also be true.
            If accessor.Has3Params Then
                Dim exportIn As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim exportAs As String = ScriptUtils.UndoubleQuotes(accessor.param2)
                Dim options As Object = accessor.param3
                ' Options can come from an earlier step as a Result, and then its AnyVal is
                ' passed. Otherwise the text is passed after ScriptUtils.UndoubleQuotes.
                If TypeOf options Is Result Then options = CType(options, Result).AnyVal Else options = ScriptUtils.UndoubleQuotes(options)

                Dim document = accessor.prev.result.Obj
                ' ExportAs must be integer text, or Integer.Parse throws FormatException. Options
                ' goes through as text, or as the object of a Result.
                document.Export(exportIn, Integer.Parse(exportAs), options)
            ElseIf accessor.Has2Params Then
                Dim exportIn As String = ScriptUtils.UndoubleQuotes(accessor.param1)
                Dim exportAs As String = ScriptUtils.UndoubleQuotes(accessor.param2)

                Dim document = accessor.prev.result.Obj
                ' ExportAs must also be integer text in this branch, or Integer.Parse throws
                ' FormatException before Export runs.
                document.Export(exportIn, Integer.Parse(exportAs))
            ElseIf accessor.Has1Params Then
                Dim exportIn As String = ScriptUtils.UndoubleQuotes(accessor.param1)

                Dim document = accessor.prev.result.Obj
                ' With only ExportIn given, Export is called with a single argument.
                document.Export(exportIn)
            End If
            ' If none of the parameter checks holds, nothing is exported, but the step still
            ' resolves with the document. Returning the previous result lets a script chain
            ' further document steps after Export.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class
End Class
