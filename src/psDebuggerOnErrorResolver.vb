' Resolves #photoshop.psjavascriptexecutionmode.psdebuggeronerror to the fixed integer 2. Its
' subject type is PhotoshopPsJavaScriptExecutionModeType.Id, which
' PsJavaScriptExecutionModeResolver puts on its result. InitializeMetadata registers one action
' flagged CONSTANT. That action accepts only argument-free access, and its Execute ignores
' resolver, scope and context, so it always returns the same value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute registers this class with composition as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psDebuggerOnErrorResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' This single action is the only match this resolver offers, so a call with arguments is
        ' not handled.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psDebuggerOnError"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This equals the TypeId set in PsJavaScriptExecutionModeResolver.Execute, which ties
            ' this member to that parent expression.
            Return PhotoshopPsJavaScriptExecutionModeType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psjavascriptexecutionmode.psdebuggeronerror"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the "constant" image key that the constant members share.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psDebuggerOnError|--------------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjavascriptexecutionmode.psdebuggeronerror			  		               |
    '| Resolves To	     | photoshop.psjavascriptexecutionmode.psdebuggeronerror					               |
    '| Result Types	     | Integer																               |
    '| Subject Types	 | PhotoshopPsJavaScriptExecutionModeType												   |
    '| Parameter Types	 |																					   |
    '| Description	     | Returns the object representing a PhotoShop psjavascriptexecutionmode <b>psdebuggeronerror</b> value. |
    '|---------------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids must stay in step with SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsJavaScriptExecutionModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' For example, the bare member is accepted, while adding one argument makes this
            ' return False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(2) 'return constant
            accessor.result = result
            ' The value 2 lies between psNeverShowDebugger (1) and psBeforeRunning (3), the other
            ' members with this subject type.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
