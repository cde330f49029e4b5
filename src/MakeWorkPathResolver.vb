' Makes the make-work-path command of a selection callable from scripts, and exports it through
' MEF as an IElementResolver. InitializeMetadata registers one action that takes a tolerance.
' CanHandle checks that the previous step produced a selection. Execute converts the tolerance to
' a number and calls MakeWorkPath through late binding. It then hands back the incoming selection
' result unchanged rather than the call's outcome.
Imports System
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class MakeWorkPathResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Only one parameter is registered, and Execute reads it as param1.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeMetadata()
        Dim _action As New action_selection_makeworkpath(ResolverActionAttributes.None)

        Dim param_Tolerance As New ElementResolverParameter("Tolerance", ObjectType.Id, False)
        _action.Add(param_Tolerance)
        _actions.Add(_action)
    End Sub
    Public Overloads Overrides ReadOnly Property Name() As String
        Get
            Return "MakeWorkPath"
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopSelectionType.Id
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The declared result type is the subject's own type id, matching the fourth argument
            ' of the action constructor and the pass-through in Execute.
            Return SubjectType.Id
        End Get
    End Property
    Public Overloads Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.makeworkpath"
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "makeworkpath"
        End Get
    End Property

    Public Class action_selection_makeworkpath
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a selection result ahead of this step is accepted. Any other subject type
            ' yields False.
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' The tolerance is quote-stripped to a String here and converted to a number only at
            ' the call below.
            Dim tolerance As String = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim self As Object = accessor.prev.result.Obj
            ' Double.Parse uses the invariant culture and throws on an empty, missing or
            ' non-numeric tolerance before MakeWorkPath runs. For example, "0.5" parses to 0.5
            ' whatever the current culture's decimal separator is.
            self.MakeWorkPath(Double.Parse(tolerance, CultureInfo.InvariantCulture))
            ' The incoming result is reused as the step's result. The next step therefore sees a
            ' selection type id again, and its CanHandle checks run against the selection, not
            ' against whatever MakeWorkPath returned.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
