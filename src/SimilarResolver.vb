' Exposes a Similar call for elements whose previous result is typed PhotoshopSelectionType.
' InitializeMetadata registers one action with a Tolerance and an AntiAlias parameter. That
' action's CanHandle accepts only that subject type. Its Execute strips double quotes from the two
' parameter texts, parses them and calls Similar on the wrapped object. The call is made for its
' effect, so the action reports an EmptyType result instead of handing the selection on.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute publishes the class under the IElementResolver contract, so a composition
''' container importing that contract can find it without a direct reference.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class SimilarResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_selection_similar
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' default behavior
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim param2 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
            Dim obj = accessor.prev.result.Obj
            ' Integer.Parse turns "32" into 32, and Boolean.Parse accepts "true" or "False" in any
            ' case. Text such as "32.5" or "yes" throws FormatException before Similar runs, so
            ' accessor.resolved is never set.
            obj.Similar(Integer.Parse(param1), Boolean.Parse(param2))
            ' EmptyType here matches the EmptyType.Id passed to the base constructor and returned
            ' by ResultTypeIds, so the stored result carries nothing from the selection.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim action_selection_similar = New action_selection_similar(Nothing)

        Dim tolerance_param = New ElementResolverParameter("Tolerance", IntegerType.Id, False)
        ' Execute parses param1 as an integer and param2 as a boolean, the same types in the same
        ' order as these two parameters; keep the Add calls in this order.
        action_selection_similar.Add(tolerance_param)
        Dim antialias_param = New ElementResolverParameter("AntiAlias", BooleanType.Id, False)
        action_selection_similar.Add(antialias_param)
        _actions.Add(action_selection_similar)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Similar"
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
            Return "photoshop.similar"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "similar"
        End Get
    End Property
End Class
