' Adds one action, exported through MEF as an IElementResolver, that runs ExecuteAction on a
' Photoshop application object with an event ID, a descriptor and a dialog mode. The three
' parameters are declared in the order that Execute reads them, as param1, param2 and param3.
' Execute only runs after CanHandle has matched the previous result as an application. It converts
' the event ID and dialog mode from text to integers, unwraps the descriptor if it comes as a
' Result, and passes the returned descriptor on as a typed result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class ExecuteActionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim ACTION_app_executeaction As New action_application_executeaction(ResolverActionAttributes.None)
        ' The parameters are added in the order Execute reads them, so EventID is param1,
        ' Descriptor is param2 and DisplayDialogs is param3.
        Dim paramEventID As New ElementResolverParameter("EventID", IntegerType.Id, False)
        ACTION_app_executeaction.Add(paramEventID)
        Dim paramDescriptor As New ElementResolverParameter("Descriptor", ObjectType.Id, False)
        ACTION_app_executeaction.Add(paramDescriptor)
        Dim paramDisplayDialogs As New ElementResolverParameter("DisplayDialogs", ObjectType.Id, False)
        ACTION_app_executeaction.Add(paramDisplayDialogs)
        _actions.Add(ACTION_app_executeaction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ExecuteAction"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopActionDescriptorType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.executeaction"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "executeaction"
        End Get
    End Property

    Public Class action_application_executeaction
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopActionDescriptorType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' After ScriptUtils.UndoubleQuotes, the event ID must be integer text for the
            ' Integer.Parse below, or the call throws FormatException before the application is
            ' touched.
            Dim eventID As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim descriptor = accessor.param2
            ' A descriptor from an earlier step comes wrapped in a Result, so its AnyVal is passed
            ' to the application instead of the wrapper. Any other value is passed unchanged.
            If TypeOf descriptor Is Result Then
                descriptor = CType(descriptor, Result).AnyVal
            End If
            Dim displayDialogs As String = ScriptUtils.UndoubleQuotes(accessor.param3)

            Dim app = accessor.prev.result.Obj
            ' The dialog mode is parsed here before ExecuteAction runs, so text that is not an
            ' integer fails with FormatException before the action is started.
            Dim dialogs As Object = Integer.Parse(displayDialogs)
            ' ExecuteAction returns the action's result descriptor, which becomes this step's
            ' result, as ResultTypeIds declares.
            accessor.result = PhotoshopActionDescriptorType.Result(app.ExecuteAction(Integer.Parse(eventID), descriptor, dialogs))
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class
End Class
