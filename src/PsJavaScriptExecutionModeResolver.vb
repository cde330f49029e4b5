' Resolves the argument-free expression #photoshop.psjavascriptexecutionmode to an otherwise empty
' Result whose TypeId is PhotoshopPsJavaScriptExecutionModeType.Id. That tag is the subject type
' that the psBeforeRunning, psDebuggerOnError and psNeverShowDebugger resolvers declare.
' InitializeMetadata registers a single nested action. When an expression is resolved, that
' action's CanHandle checks the argument count and Execute writes the outcome into the accessor it
' receives.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute makes composition discover this class as an IElementResolver, so it needs
''' no manual registration.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsJavaScriptExecutionModeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        'MEMBER PROPERTIES
        Dim action_noparam = New action_noparam(ResolverActionAttributes.NONE)
        ' This is the only action added, so an expression that passes arguments finds nothing to
        ' handle it in this resolver.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsJavaScriptExecutionMode"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsJavaScriptExecutionModeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            ' TypeId returns this same string, and the member resolvers' Ids extend it by one
            ' dotted segment, for example photoshop.psjavascriptexecutionmode.psbeforerunning.
            Return "photoshop.psjavascriptexecutionmode"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psjavascriptexecutionmode"
        End Get
    End Property

    '|PsJavaScriptExecutionMode|---------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjavascriptexecutionmode				  	           									   |
    '| Resolves To	     | photoshop.psjavascriptexecutionmode					           									   |
    '| Result Types	     | PhotoshopPsJavaScriptExecutionModeType														   |
    '| Subject Types	 | PhotoshopType			   								       		   |
    '| Parameter Types	 |																			               |
    '| Description	     | Returns the object representing a <b>PhotoShop psjavascriptexecutionmode</b> instance.  |
    '|--------------------------------------------------------------------------------------------------------------------|
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids passed here mirror SubjectTypeIds and ResultTypeIds
            ' above, so an edit to one place must be repeated in the other.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsJavaScriptExecutionModeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only an accessor with zero parameters is accepted; one with a single argument makes
            ' this return False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim result = New Result()
            ' A new Result is built on every call, and only its TypeId is set, so the type tag is
            ' the only information it carries.
            result.TypeId = PhotoshopPsJavaScriptExecutionModeType.Id
            accessor.result = result
            ' Storing the result and setting resolved on the accessor is how the caller receives
            ' the outcome; the return value is that same object.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
