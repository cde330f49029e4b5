' Gives access to a Photoshop document's PathItems collection as a script element, exported
' through MEF as an IElementResolver. InitializeMetadata registers one action. That action handles
' a step only when the previous result is a document, and Execute reads PathItems from the
' document object by late binding. The collection is returned wrapped as a path-items result, so
' later steps can match on that type id.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class PathItemsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_document_pathitems(0)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PathItems"
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPathItemsType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pathitems"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pathitems"
        End Get
    End Property

    Public Class action_document_pathitems
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopPathItemsType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the previous result's type id is compared; call arguments are not considered.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then Return True Else Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound property read. A document object lacking PathItems throws here at run
            ' time.
            Dim res As Object = obj.PathItems
            accessor.result = PhotoshopPathItemsType.Result(res)
            ' Resolved is set only after the result is assigned, so a throw above leaves the
            ' accessor unresolved.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
