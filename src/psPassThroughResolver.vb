' Exposes psPassThrough as a constant that resolves to the integer 1 for a zero-parameter access
' on a PhotoshopPsBlendModeType subject. The MEF export makes the class discoverable as an
' IElementResolver. InitializeMetadata registers one action_noparam. Its CanHandle admits only
' parameterless access, and its Execute builds the integer result and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
<Export(GetType(IElementResolver))> _
Public Class psPassThroughResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' noParam('')
        Dim a_noparam = New action_noparam(ResolverActionAttributes.ENFORCE_0_PARAM)
        ' The action is created with ENFORCE_0_PARAM and must be in _actions for the constant to
        ' be produced.
        _actions.Add(a_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPassThrough"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Unlike the depth constants, this one hangs off the blend-mode type.
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id sits under the blend-mode prefix shared by the other blend-mode constants.
            Return "photoshop.psblendmode.pspassthrough"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' These ids repeat the outer class's SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any access with parameters is declined.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The value is fixed at 1, the same integer psBMP1Bit gives; the two differ in subject
            ' type and id, not in value.
            Dim res As Result = IntegerType.Result(1)
            ' The result is stored on the accessor and flagged resolved before the same object is
            ' returned.
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class
End Class
