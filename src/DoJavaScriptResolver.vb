' Runs script text held in a parameter through the application object and returns the call's
' answer as a string result. InitializeMetadata declares the code, arguments and execution mode
' parameters in the order Execute reads them as param1 to param3. Execute unwraps or unquotes each
' value and calls DoJavaScript by late binding on the object from the previous step. The returned
' value is wrapped with StringType.Result and the accessor is marked resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class DoJavaScriptResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action1 As New action_application_dojavascript(Nothing)
        ' JavaScriptCode carries the script text itself and is the only parameter declared as a
        ' string.
        Dim param11 As New ElementResolverParameter("JavaScriptCode", StringType.Id, False)
        action1.Add(param11)
        ' Declared as ObjectType: Execute passes a Result on as its object, and text as a
        ' string after stripping quotes.
        Dim param12 As New ElementResolverParameter("Arguments", ObjectType.Id, False)
        action1.Add(param12)
        ' Declared as ObjectType, but Execute reads it back as a String after UndoubleQuotes.
        Dim param13 As New ElementResolverParameter("ExecutionMode", ObjectType.Id, False)
        action1.Add(param13)
        _actions.Add(action1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "DoJavaScript"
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
            Return "photoshop.dojavascript"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "dojavascript"
        End Get
    End Property

    Public Class action_application_dojavascript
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
            Dim javaScriptCode As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim arguments As Object = accessor.param2
            ' A Result from an earlier step is swapped for its AnyVal before the call; anything
            ' else is run through UndoubleQuotes.
            If TypeOf arguments Is Result Then arguments = CType(arguments, Result).AnyVal Else arguments = ScriptUtils.UndoubleQuotes(arguments)
            Dim executionMode As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim o As Object = accessor.prev.result.Obj
            ' Late-bound call looked up by name at run time, with the arguments passed
            ' positionally.
            Dim r1 As Object = o.DoJavaScript(javaScriptCode, arguments, executionMode)
            ' The return value is wrapped as a string result, matching the declared ResultTypeIds.
            accessor.result = StringType.Result(r1)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
