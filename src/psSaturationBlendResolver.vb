' Exposes psSaturationBlend as a constant that resolves to the integer 21 for a parameterless
' access on a PhotoshopPsBlendModeType subject. The MEF export makes it discoverable as an
' IElementResolver. InitializeMetadata adds one action_noparam to _actions. Its CanHandle allows
' zero-parameter access only, and its Execute builds the integer and records it on the accessor as
' resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
<Export(GetType(IElementResolver))> _
Public Class psSaturationBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' noParam('')
        Dim a_noparam = New action_noparam(ResolverActionAttributes.ENFORCE_0_PARAM)
        ' With no action in _actions the constant could not be produced, so this registration is
        ' required.
        _actions.Add(a_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psSaturationBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject is the blend-mode type used by the other blend-mode constants.
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id extends the blend-mode prefix with the lowercased constant name.
            Return "photoshop.psblendmode.pssaturationblend"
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
            ' These ids are identical to SubjectTypeIds and ResultTypeIds of the enclosing class.
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Parameterised accesses are declined, in line with ENFORCE_0_PARAM.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The value is fixed at 21, and no input from scope, context or accessor changes it.
            Dim res As Result = IntegerType.Result(21)
            ' The result is kept on the accessor and flagged resolved, and that same object is
            ' returned.
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class
End Class
