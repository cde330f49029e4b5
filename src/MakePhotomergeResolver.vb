' Makes the photomerge command of an application object callable from scripts, and exports it
' through MEF as an IElementResolver. The single action that InitializeMetadata registers takes
' one argument, the input files. CanHandle checks that the preceding step produced an application.
' Execute then passes the argument to a late-bound MakePhotomerge call and wraps its return as a
' string result.
Imports System
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class MakePhotomergeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers an action with exactly one parameter, which Execute reads back as param1.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeMetadata()
        Dim _action As New action_application_makephotomerge(ResolverActionAttributes.None)

        Dim param_InputFiles As New ElementResolverParameter("InputFiles", ObjectType.Id, False)
        _action.Add(param_InputFiles)
        _actions.Add(_action)
    End Sub
    Public Overloads Overrides ReadOnly Property Name() As String
        Get
            Return "MakePhotomerge"
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopApplicationType.Id
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return StringType.Id
        End Get
    End Property
    Public Overloads Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.makephotomerge"
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "makephotomerge"
        End Get
    End Property

    Public Class action_application_makephotomerge
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The check looks only at the type id of the previous result. For a document or
            ' selection result it returns False.
            If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then Return True
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' The value is declared ObjectType: a Result from an earlier step passes on its
            ' object, and text is forwarded as a string once its quotes are stripped.
            Dim inputfiles As Object = accessor.param1
            ' A Result coming from an earlier step gives its AnyVal, so values produced elsewhere
            ' are passed through as they are, not as their text.
            If TypeOf inputfiles Is Result Then inputfiles = CType(inputfiles, Result).AnyVal Else inputfiles = ScriptUtils.UndoubleQuotes(inputfiles)

            Dim self As Object = accessor.prev.result.Obj
            ' Because self is typed Object, this one-argument call is resolved at run time. If the
            ' object lacks a matching member, an exception is thrown here.
            Dim resultObject = self.MakePhotomerge(inputfiles)
            ' The return value is wrapped as a string result, in line with ResultTypeIds.
            accessor.result = StringType.Result(resultObject)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
