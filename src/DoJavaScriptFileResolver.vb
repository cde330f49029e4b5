' Runs a script file through the application object and returns what the call gives back as a
' string result. InitializeMetadata declares three parameters in the order file path, arguments,
' execution mode, which Execute reads as param1 to param3. Execute prepares the three values and
' makes a late-bound DoJavaScriptFile call on the object from the previous step. It then wraps the
' return value with StringType.Result and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class DoJavaScriptFileResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_application_dojavascriptfile(Nothing)
        ' Only the file path is declared as a string; the other two parameters are declared as
        ' ObjectType.
        Dim param11 As New ElementResolverParameter("JavaScriptFile", StringType.Id, False)
        action1.Add(param11)
        ' Declared as ObjectType: Execute passes a Result on as its object, and text as a
        ' string with quotes stripped.
        Dim param12 As New ElementResolverParameter("Arguments", ObjectType.Id, False)
        action1.Add(param12)
        ' ExecutionMode is declared as ObjectType, yet Execute turns it into a String through
        ' UndoubleQuotes.
        Dim param13 As New ElementResolverParameter("ExecutionMode", ObjectType.Id, False)
        action1.Add(param13)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "DoJavaScriptFile"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.dojavascriptfile"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "dojavascriptfile"
        End Get
    End Property

    Public Class action_application_dojavascriptfile
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, cyrevan.script.common.StringType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' All three text parameters are unquoted before the call, including Arguments and
            ' ExecutionMode; Arguments from an earlier step passes on its object.
            Dim javaScriptFile As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim arguments As Object = accessor.param2
            ' The TypeOf test runs first so a Result never reaches UndoubleQuotes; its AnyVal is
            ' the value handed to the call.
            If TypeOf arguments Is Result Then arguments = CType(arguments, Result).AnyVal Else arguments = ScriptUtils.UndoubleQuotes(arguments)
            Dim executionMode As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim o As Object = accessor.prev.result.Obj
            ' Late-bound call resolved by name at run time; the three values are passed
            ' positionally in the declared order.
            Dim r1 As Object = o.DoJavaScriptFile(javaScriptFile, arguments, executionMode)
            ' Whatever the call returns is wrapped as a string result, matching ResultTypeIds.
            accessor.result = StringType.Result(r1)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
