' Runs the application's Batch method with four script arguments and returns its value as a string
' result. MEF exports the class as an IElementResolver. InitializeMetadata builds one action and
' declares its four parameters, InputFiles, Action, From and Options, before adding it to
' _actions. Execute reads them from accessor.param1 through param4 in that same order. It
' normalizes each one, then makes a late-bound call on the application object taken from the
' previous result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class BatchResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Batch"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.batch"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "batch"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' The parameters must be added before the action goes into _actions. Their order,
        ' InputFiles first and Options last, is the order Execute reads them as param1 to param4.
        Dim action1 As New action_application_batch(0)

        Dim param1 As New ElementResolverParameter("InputFiles", ObjectType.Id, False)
        action1.Add(param1)

        Dim param2 As New ElementResolverParameter("Action", StringType.Id, False)
        action1.Add(param2)

        Dim param3 As New ElementResolverParameter("From", StringType.Id, False)
        action1.Add(param3)

        Dim param4 As New ElementResolverParameter("Options", ObjectType.Id, False)
        action1.Add(param4)

        _actions.Add(action1)
    End Sub

    Class action_application_batch
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)

        End Sub

        Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, _
                                            ByVal accessor As common.ElementAccessor) As Boolean
            ' Only an application result is accepted, so Batch can be called only on the
            ' application object passed on by the previous step.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
            ' Action and From go through CStr and then ScriptUtils.UndoubleQuotes; InputFiles
            ' and Options pass a Result's object on as it is, and text unquoted.
            Dim lParam1 As Object = accessor.param1
            If TypeOf lParam1 Is Result Then lParam1 = CType(lParam1, Result).AnyVal Else lParam1 = ScriptUtils.UndoubleQuotes(lParam1)
            Dim lParam2 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
            Dim lParam3 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param3))
            Dim lParam4 As Object = accessor.param4
            If TypeOf lParam4 Is Result Then lParam4 = CType(lParam4, Result).AnyVal Else lParam4 = ScriptUtils.UndoubleQuotes(lParam4)
            ' The subject is read only after all four arguments have been converted, so any
            ' conversion of an argument happens before Batch is reached.
            Dim subject As Object = accessor.prev.result.Obj

            ' This is a late-bound call, so a mismatch in argument count or
            ' type fails only at run time.
            Dim val = subject.Batch(lParam1, lParam2, lParam3, lParam4)

            ' Whatever Batch returns is wrapped as a string result, which is the single type
            ' ResultTypeIds declares.
            accessor.result = StringType.Result(val)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
