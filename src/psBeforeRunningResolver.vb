' Resolves #photoshop.psjavascriptexecutionmode.psbeforerunning to the fixed integer 3. Its
' subject type is PhotoshopPsJavaScriptExecutionModeType.Id, the tag that
' PsJavaScriptExecutionModeResolver assigns to its result. InitializeMetadata registers one action
' flagged CONSTANT. That action accepts only argument-free access, and its Execute ignores the
' resolver, scope and context, so every call yields the same value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Exported as an IElementResolver so composition picks it up without explicit registration.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psBeforeRunningResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_noparam = New action_noparam(ResolverActionAttributes.CONSTANT)
        ' This is the only action, so a call that passes arguments is not resolved by this class.
        _actions.Add(action_noparam)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBeforeRunning"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This equals the TypeId that PsJavaScriptExecutionModeResolver.Execute sets, which
            ' ties this member to that parent expression.
            Return PhotoshopPsJavaScriptExecutionModeType.Id
        End Get
    End Property

    'SIMPLE SYNTAX DECLARATION BLOCK
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psjavascriptexecutionmode.psbeforerunning"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the shared "constant" key, like the other constant members, rather than a key
            ' of its own.
            Return "constant"
        End Get
    End Property

    'MEMBER PROPERTIES
    '|psBeforeRunning|--------------------------------------------------------------------------------------------|
    '| Simple Syntax	 | #photoshop.psjavascriptexecutionmode.psbeforerunning			  		               |
    '| Resolves To	     | photoshop.psjavascriptexecutionmode.psbeforerunning					               |
    '| Result Types	     | Integer																               |
    '| Subject Types	 | PhotoshopPsJavaScriptExecutionModeType												   |
    '| Parameter Types	 |																					   |
    '| Description	     | Returns the object representing a PhotoShop psjavascriptexecutionmode <b>psbeforerunning</b> value. |
    '|---------------------------------------------------------------------------------------------------------------|

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids repeat SubjectTypeIds and ResultTypeIds; keep both places in step when
            ' editing.
            MyBase.New("noparam", attributes, PhotoshopPsJavaScriptExecutionModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' For example, the member with no arguments is accepted, while the same member with
            ' one argument returns False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            'returns a constant value
            Dim result As Result = IntegerType.Result(3) 'return constant
            accessor.result = result
            ' The value 3 differs from its siblings psNeverShowDebugger (1) and psDebuggerOnError
            ' (2), so changing it could make two members equal.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
