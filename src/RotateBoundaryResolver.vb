' Calls RotateBoundary on a selection object from a script chain, with an angle and an anchor
' argument. InitializeMetadata declares the two parameters on the single action, Angle typed as
' Double and Anchor as an object. CanHandle accepts only a previous result of selection type.
' Execute forwards the arguments by late binding and yields an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class RotateBoundaryResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()

        Dim a0 As New action_selection_rotateboundary(ResolverActionAttributes.None)
        ' Parameters are added in call order, matching the param1 and param2 that Execute reads.
        Dim a0p1 As New ElementResolverParameter("Angle", DoubleType.Id, False)
        a0.Add(a0p1)
        Dim a0p2 As New ElementResolverParameter("Anchor", ObjectType.Id, False)
        a0.Add(a0p2)
        _actions.Add(a0)

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "RotateBoundary"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.rotateboundary"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return RotateBoundaryResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "rotateboundary"
        End Get
    End Property

    Public Class action_selection_rotateboundary
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, _
                                         context As ElementContext, accessor As ElementAccessor) As Object
            ' Both arguments are only unquoted, not parsed, so the strings reach the late-bound
            ' call as text despite the declared Double and object types.
            Dim angle As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim anchor As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim score As Object = accessor.prev.result.Obj
            ' Argument count is not part of the CanHandle test, so this reads param1 and param2 as
            ' the accessor holds them. Exceptions from the call are not caught here.
            score.RotateBoundary(angle, anchor)
            ' The call acts on the selection itself, so the step yields the empty type rather than
            ' a value.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
