' Exposes psVividLight as a constant that resolves to the integer 15 for a zero-parameter access
' on a PhotoshopPsBlendModeType subject. The MEF export makes the class discoverable as an
' IElementResolver. InitializeMetadata adds one action_noparam to _actions. Its CanHandle rejects
' parameterised access, and its Execute builds the integer result and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
<Export(GetType(IElementResolver))> _
Public Class psVividLightResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' noParam('')
        Dim a_noparam = New action_noparam(ResolverActionAttributes.ENFORCE_0_PARAM)
        ' The action is created with ENFORCE_0_PARAM and must be registered here, or the resolver
        ' offers nothing.
        _actions.Add(a_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psVividLight"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject is the blend-mode type, as for the other blend-mode constants.
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The dotted id places this constant under the blend-mode prefix.
            Return "photoshop.psblendmode.psvividlight"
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
            ' These ids are the same as the outer class's SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a bare access with no parameters is accepted, consistent with ENFORCE_0_PARAM.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The value is fixed at 15 and takes no input from scope, context or accessor.
            Dim res As Result = IntegerType.Result(15)
            ' The result is written to the accessor and marked resolved, then that same object is
            ' returned.
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class
End Class
