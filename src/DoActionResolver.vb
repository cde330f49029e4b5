' Runs a named action from a named set on the application object and passes the same application
' result onward, so later steps keep working on it. InitializeMetadata declares two string
' parameters, Action and From, which Execute reads as param1 and param2 in that order before
' making a late-bound DoAction call.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class DoActionResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The order of the Add calls decides which value Execute reads as param1 and which as param2.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_application_doaction(Nothing)
        Dim param11 As New ElementResolverParameter("Action", StringType.Id, False)
        action1.Add(param11)
        Dim param12 As New ElementResolverParameter("From", StringType.Id, False)
        action1.Add(param12)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "DoAction"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The declared result type is the generic subject id, while Execute hands back the
            ' previous application result itself.
            Return cyrevan.script.common.SubjectType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.doaction"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "doaction"
        End Get
    End Property

    Public Class action_application_doaction
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, cyrevan.script.common.SubjectType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Both values go through UndoubleQuotes before the call, so quoted script text arrives
            ' as bare strings.
            Dim arg1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim arg2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim o As Object = accessor.prev.result.Obj
            ' Late-bound call resolved by name at run time; any value it returns is discarded.
            o.DoAction(arg1, arg2)
            ' No new value is produced: the previous step's Result object becomes this step's
            ' result, so a chain can continue on the same application.
            accessor.result = accessor.prev.result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
