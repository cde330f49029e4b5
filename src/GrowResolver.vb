' Runs the Grow operation on a selection, passing two script arguments and producing an empty
' result. InitializeMetadata builds the one action, attaches a Tolerance parameter typed integer
' and an AntiAlias parameter typed boolean, and only then adds the action to _actions. When the
' previous result has the selection type id, Execute strips double quotes from the accessor's
' first two parameters and passes them to Grow. It then records an EmptyType result.
#Region "Imports"

Imports System.ComponentModel.Composition
Imports System.ComponentModel.Composition.Hosting
Imports cyrevan.script.photoshop.types

Imports cyrevan.script.common

#End Region

<Export(GetType(IElementResolver))> _
Public Class GrowResolver
    Inherits AbstractPhotoshopResolver


#Region "Type Resolver Interface Implementations"

    Protected Overrides Sub InitializeMetadata()
        Dim action_selection_grow As New action_selection_grow(0)
        ' Parameters are added in the order Tolerance, then AntiAlias, which matches the order in
        ' which Execute passes param1 and param2 to Grow.
        Dim param_action_selection_grow_Tolerance As New ElementResolverParameter("Tolerance", IntegerType.Id, False)
        action_selection_grow.Add(param_action_selection_grow_Tolerance)
        Dim param_action_selection_grow_AntiAlias As New ElementResolverParameter("AntiAlias", BooleanType.Id, False)
        action_selection_grow.Add(param_action_selection_grow_AntiAlias)
        ' The action is added only after both parameters are attached, so it goes into _actions
        ' already complete.
        _actions.Add(action_selection_grow)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Grow"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Grow returns nothing to the script, so the result type id is the empty type.
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.grow"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

#End Region

#Region "ImageKeys"

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "grow"
        End Get
    End Property

#End Region

    Public Class action_selection_grow
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The result id is EmptyType.Id, which matches ResultTypeIds, because the action
            ' performs an operation instead of reading a value.
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Reads accessor.prev.result without a null check, so a selection must come from a
            ' preceding step.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Both arguments are kept as strings once their double quotes are removed. Grow
            ' receives them as strings even though the parameters are declared as integer and
            ' boolean.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim subjectObject = accessor.prev.result.Obj
            subjectObject.Grow(param1, param2)
            ' No value comes back from Grow, so an empty result is recorded to let the step still
            ' count as resolved.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
