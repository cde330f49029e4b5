' Runs Load either on an application object, with a document string, or on a selection, with a
' source, a combination and an inverting flag. InitializeMetadata registers each action's
' parameters in the order Execute reads them back as param1, param2 and param3. CanHandle picks
' the action by the previous result's type id. Execute converts the script arguments, calls Load
' through late binding and marks the step resolved.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LoadResolver
    Inherits AbstractPhotoshopResolver


    Protected Overrides Sub InitializeMetadata()
        Dim applicationAction As New action_application_load(ResolverActionAttributes.None)
        ' A single Document parameter, which the application action reads back as param1.
        Dim documentParameter As New ElementResolverParameter("Document", StringType.Id, False)
        applicationAction.Add(documentParameter)
        _actions.Add(applicationAction)
        Dim selectionAction As New action_selection_load(ResolverActionAttributes.None)
        ' This Add order fixes the slots: From is param1, Combination param2 and Inverting param3.
        ' Reordering these calls would feed the wrong texts to Int32.Parse and Boolean.Parse in
        ' Execute.
        Dim fromParameter As New ElementResolverParameter("From", PhotoshopChannelType.Id, False)
        selectionAction.Add(fromParameter)
        Dim combinationParameter As New ElementResolverParameter("Combination", ObjectType.Id, False)
        selectionAction.Add(combinationParameter)
        Dim invertingParameter As New ElementResolverParameter("Inverting", ObjectType.Id, False)
        selectionAction.Add(invertingParameter)
        _actions.Add(selectionAction)
    End Sub


    Public Overrides ReadOnly Property [Name]() As String
        Get
            Return "Load"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopApplicationType.Id + "," + PhotoshopSelectionType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property


    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.load"
        End Get
    End Property


    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property [ImageKeys]() As String
        Get
            Return "load"
        End Get
    End Property


    REM ----------------------------------------------------------------------------------------------------
    REM Actions
    REM ----------------------------------------------------------------------------------------------------

    Public Class action_application_load
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, EmptyType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            ' The argument goes through ScriptUtils.UndoubleQuotes and then reaches Load as a
            ' String.
            Dim [document] As String = ScriptUtils.UndoubleQuotes(accessor.param1)

            Dim obj As Object = accessor.prev.result.Obj
            ' Late-bound call on the application object. The step yields the empty result rather
            ' than the application.
            obj.Load([document])
            accessor.result = EmptyType.Result
            accessor.resolved = True

            Return accessor.result
        End Function


    End Class

    Public Class action_selection_load
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
        End Sub

        ' filter by previous element's result type
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopSelectionType.Id Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As Common.ElementContext, ByVal accessor As ElementAccessor) As Object

            ' From is unwrapped only when it arrives as a Result. Any other value is passed to
            ' Load unchanged.
            Dim [from] As Object = accessor.param1
            If TypeOf ([from]) Is Result Then
                [from] = (CType([from], Result)).AnyVal
            End If

            ' Combination arrives as text and is parsed with Int32.Parse below. For example, "2"
            ' gives 2, while non-numeric text throws FormatException before Load runs.
            Dim [combination] As String = ScriptUtils.UndoubleQuotes(accessor.param2)

            ' Boolean.Parse accepts True or False in any letter case, ignoring surrounding white
            ' space. Anything else, such as 1, throws FormatException.
            Dim [inverting] As String = ScriptUtils.UndoubleQuotes(accessor.param3)

            Dim obj As Object = accessor.prev.result.Obj
            obj.Load([from], Int32.Parse([combination]), Boolean.Parse([inverting]))
            ' The selection itself stays the step's result, so later steps can keep working on it.
            accessor.result = accessor.prev.result
            accessor.resolved = True

            Return accessor.result
        End Function


    End Class

End Class
