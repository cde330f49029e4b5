' Resolves the Keywords of a document-info subject as a general ObjectType result, through a
' MEF-exported resolver with a single action. CanHandle accepts the step when the previous
' result's type id is the document-info id. Execute reads Keywords from that result's object and
' passes the value unconverted to ObjectType.Result. It stores the wrapped value on the accessor,
' marks it resolved and returns it.
Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'<summary>
' Keywords
'</summary>
<Export(GetType(IElementResolver))>
Public Class KeywordsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As ElementResolverAction
        ' One action is registered, for the only subject that SubjectTypeIds lists.
        action = New action_documentinfo_keywords(0)
        _actions.add(action)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Keywords"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is declared as ObjectType rather than a specific type, because Execute
            ' wraps Keywords without converting it.
            Return ObjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.keywords"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "keywords"
        End Get
    End Property

    Public Class action_documentinfo_keywords
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, ObjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim documentinfo = accessor.prev.result.Obj
            Dim keywords = documentinfo.Keywords
            ' Unlike JobName, which goes through CStr, Keywords is wrapped as returned.
            accessor.result = ObjectType.Result(keywords)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
