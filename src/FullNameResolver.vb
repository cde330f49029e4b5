' Exports, through MEF as an IElementResolver, a resolver named FullName. It takes a Photoshop
' document value from the previous element and returns that document's FullName as a string.
' InitializeMetadata registers the one nested action. Its CanHandle accepts only a document-typed
' previous result, and its Execute makes a late-bound FullName call and stores the string on the
' accessor.
Imports cyrevan.script.common

Imports System.ComponentModel.Composition


''' Gets application attribute containing the full path and file name of Photoshop 
''' as a string.
<Export(GetType(IElementResolver))> _
Public Class FullNameResolver : Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()

        Dim rgo2 As New action_document_fullname(Nothing)

        _actions.Add(rgo2)

    End Sub


    Public Overrides ReadOnly Property Name As String
        Get
            Return "FullName"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return "" & PhotoshopDocumentType.Id & ""
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return "" & StringType.Id & ""
        End Get
    End Property

    ' constants for declarations
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.fullname"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "fullname"
        End Get
    End Property

    Public Class action_document_fullname : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' These subject and result type ids must stay in step with the outer class's
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Execute makes no type check of its own, so this test is what keeps other subject
            ' types away from it.
            If accessor.prev.result.TypeId <> PhotoshopDocumentType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim psoArg As Object = accessor.prev.result.obj
            ' psoArg is typed Object, so FullName is bound at run time, and a missing member
            ' throws here.
            Dim psoResult As Object = psoArg.FullName()

            ' CStr converts the late-bound return value to String before it is wrapped.
            accessor.result = StringType.Result(CStr(psoResult))
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
