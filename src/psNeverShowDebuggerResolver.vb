' Resolves #photoshop.psjavascriptexecutionmode.psnevershowdebugger to the fixed integer 1. Its
' subject type is PhotoshopPsJavaScriptExecutionModeType.Id, the tag that
' PsJavaScriptExecutionModeResolver puts on its result. InitializeMetadata registers one action
' flagged CONSTANT. That action's CanHandle admits only argument-free access. Its Execute ignores
' resolver, scope and context, so every call stores the same integer Result on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute registers this class with composition as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psNeverShowDebuggerResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' This single action is the resolver's only handler, so a call with arguments is left
        ' unresolved.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNeverShowDebugger"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This equals the TypeId that PsJavaScriptExecutionModeResolver.Execute writes, which
            ' ties this member to that parent expression.
            Return PhotoshopPsJavaScriptExecutionModeType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psjavascriptexecutionmode.psnevershowdebugger"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the "constant" image key shared by the constant members.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psNeverShowDebugger|--------------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjavascriptexecutionmode.psnevershowdebugger			  		               |
    '| Resolves To	     | photoshop.psjavascriptexecutionmode.psnevershowdebugger					               |
    '| Result Types	     | Integer																               |
    '| Subject Types	 | PhotoshopPsJavaScriptExecutionModeType												   |
    '| Parameter Types	 |																					   |
    '| Description	     | Returns the object representing a PhotoShop psjavascriptexecutionmode <b>psnevershowdebugger</b> value. |
    '|---------------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids must stay equal to SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsJavaScriptExecutionModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only an accessor with zero parameters is accepted.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(1) 'return constant
            accessor.result = result
            ' The value 1 is the lowest of the three members with this subject type;
            ' psDebuggerOnError returns 2 and psBeforeRunning returns 3.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
