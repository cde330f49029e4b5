' Rotates a document's canvas from a script chain, given an angle. The single action accepts only
' a previous result of document type and declares one Angle parameter typed Double. It forwards
' the unquoted argument by late binding to the document's RotateCanvas and returns an empty
' result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class RotateCanvasResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        Dim a0 As New action_document_rotatecanvas(ResolverActionAttributes.None)
        ' This is the only parameter, so it is the one Execute reads as param1.
        Dim a0p1 As New ElementResolverParameter("Angle", DoubleType.Id, False)
        a0.Add(a0p1)
        _actions.Add(a0)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "RotateCanvas"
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
            Return "photoshop.rotatecanvas"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return RotateCanvasResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "rotatecanvas"
        End Get
    End Property

    Public Class action_document_rotatecanvas
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, _
                                         context As ElementContext, accessor As ElementAccessor) As Object
            ' The angle is not parsed here: the unquoted text is what the late-bound call
            ' receives, so an argument of 90 passes as the string "90".
            Dim angle As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim score As Object = accessor.prev.result.Obj
            ' Errors raised by the call are not caught in this method.
            score.RotateCanvas(angle)
            ' An empty result marks that the step acts on the document and produces no value.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
