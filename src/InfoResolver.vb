' Resolves the "Info" element on a Photoshop document: when the preceding step in an element chain
' produced a document, its single nested action reads that document's Info and stores it on the
' accessor as a document-info result. The resolver is exported through MEF as an IElementResolver,
' and its metadata properties report the same subject and result type ids the action is built
' with.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class InfoResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' The action is registered with the document type as subject and document-info as result,
        ' the same pair reported by SubjectTypeIds and ResultTypeIds.
        Dim a0 = New action_document_info(0)
        _actions.Add(a0)

    End Sub

    Class action_document_info
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopDocumentInfoType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Boolean
            ' Only the type id of the previous element's result decides the match; nothing else
            ' about the accessor is checked.
            If (accessor.prev.result.TypeId = PhotoshopDocumentType.Id) Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As common.IElementResolver, scope As common.Scope, context As common.ElementContext, accessor As common.ElementAccessor) As Object
            Dim subject = accessor.prev.result.Obj
            Dim result = subject.Info
            accessor.result = PhotoshopDocumentInfoType.Result(result)
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class


    Public Overrides ReadOnly Property Name As String
        Get
            Return "Info"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopDocumentInfoType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.info"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "info"
        End Get
    End Property

End Class
