' Exposes the application object's Documents property as a documents-type result. Its single
' action accepts only a previous result whose type id is the application id. It reads the property
' by late binding and stores the wrapped value on the accessor with the resolved flag set.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported to the composition container as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class DocumentsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_application_documents(Nothing)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Documents"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Matches the result id the nested action passes to its base constructor.
            Return PhotoshopDocumentsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.documents"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "documents"
        End Get
    End Property

    Public Class action_application_documents
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopDocumentsType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim o As Object = accessor.prev.result.Obj
            ' Late-bound read: Documents is looked up by name at run time on the wrapped
            ' application object.
            Dim p As Object = o.Documents
            ' Wrapping as a documents-type result lets the next step's CanHandle match on its type
            ' id.
            accessor.result = PhotoshopDocumentsType.Result(p)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
