' Reads Source from an object whose previous result is typed PhotoshopDocumentInfoType and returns
' it as a StringType result. InitializeMetadata registers one parameterless action. CanHandle
' matches the subject type, and Execute reads the property, wraps it and marks the accessor
' resolved. The descriptive properties restate the same mapping from document info to string.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class SourceResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_documentinfo_source
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A previous result of any other type, including a document typed
            ' PhotoshopDocumentType, is declined; only the document info type id matches.
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim obj = accessor.prev.result.Obj
            Dim ret = obj.Source
            ' The string is passed straight into StringType.Result without trimming or other
            ' checks.
            accessor.result = StringType.Result(ret)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_documentinfo_source = New action_documentinfo_source(Nothing)
        _actions.Add(action_documentinfo_source)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Source"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.source"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "source"
        End Get
    End Property
End Class
