' Exposes a "FlipCanvas" element for Photoshop documents that takes one Direction argument and
' yields no value. InitializeMetadata builds the single action and attaches a Direction parameter
' typed PhotoshopPsDirectionType before adding the action to _actions. Execute reads the argument
' from accessor.param1 and calls FlipCanvas on the wrapped document through late binding. It then
' stores an empty result and marks the step resolved.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class FlipCanvasResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The parameter is attached before the action goes into _actions, so the registered action
        ' already carries it.
        Dim action As New action_document_flipcanvas(ResolverActionAttributes.None)
        Dim direction As New ElementResolverParameter("Direction", PhotoshopPsDirectionType.Id, False)
        action.Add(direction)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "FlipCanvas"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopDocumentType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' EmptyType here agrees with the action's constructor and with the EmptyType.Result()
            ' stored in Execute.
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.flipcanvas"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "flipcanvas"
        End Get
    End Property

    'action_document_flipcanvas
    'Method
    'PhotoshopDocumentType
    'EmptyType
    'PhotoshopDocumentType
    'EmptyType
    Public Class action_document_flipcanvas
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
        End Sub


        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only the previous result's TypeId is checked; the Direction argument is not
            ' inspected here.
            If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            ' The argument goes through CStr and then ScriptUtils.UndoubleQuotes before reaching
            ' FlipCanvas; a value that CStr cannot convert raises InvalidCastException.
            Dim Direction As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))

            Dim obj As Object = accessor.prev.result.Obj
            ' This is a late-bound call on the document object, and whatever it returns is not
            ' kept.
            obj.FlipCanvas(Direction)
            ' An empty result gives the next step no value, unlike the document Flatten action,
            ' which hands the document back.
            accessor.result = EmptyType.Result()
            accessor.resolved = True

            Return accessor.result
        End Function
    End Class
    '-------------------

End Class
