' Reads the author position text from a document info object and returns it to scripts as a
' String. Exported as an IElementResolver, it lists document info as its subject and String as its
' result. It registers one action that checks the previous step's type before reading the property
' from the object that step produced.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class AuthorPositionResolver
    Inherits AbstractPhotoshopResolver

    Shared ReadOnly Property Id As String
        Get
            Return "photoshop.authorposition"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AuthorPosition"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "authorposition"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' One action serves the one subject; its type ids repeat those returned by SubjectTypeIds
        ' and ResultTypeIds.
        Dim action0 = New action_documentinfo_authorposition(0)
        Me._actions.Add(action0)
    End Sub

    Public Class action_documentinfo_authorposition
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a document info result is accepted, so Execute reads the property from that
            ' kind of object.
            If (accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.AuthorPosition
            ' CStr turns the value into a String before StringType wraps it; a value that CStr
            ' cannot convert throws InvalidCastException here.
            accessor.result = StringType.Result(CStr(o))
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
