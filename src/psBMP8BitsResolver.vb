' Exposes psBMP8Bits as a constant that resolves to the integer 8 for a zero-parameter access on a
' PhotoshopPsBMPDepthTypeType subject. The MEF export makes the class discoverable as an
' IElementResolver. InitializeMetadata adds one action_noparam to _actions. Its CanHandle rejects
' parameters, and its Execute builds the integer result and marks the accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
<Export(GetType(IElementResolver))> _
Public Class psBMP8BitsResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' noParam('')
        Dim a_noparam = New action_noparam(ResolverActionAttributes.ENFORCE_0_PARAM)
        ' This registration is required; with an empty _actions the constant has no action to
        ' produce it.
        _actions.Add(a_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBMP8Bits"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject type matches the result type id of PsBMPDepthTypeResolver.
            Return PhotoshopPsBMPDepthTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The dotted id nests this constant under the depth-type prefix.
            Return "photoshop.psbmpdepthtype.psbmp8bits"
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
            ' These ids mirror the outer class's SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsBMPDepthTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a bare, parameterless access is accepted, in line with ENFORCE_0_PARAM.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The value is fixed at 8 and is not read from scope, context or accessor.
            Dim res As Result = IntegerType.Result(8)
            ' The result is kept on the accessor, flagged resolved, and returned as that same
            ' object.
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class
End Class
