' Resolves psBottomRight, a bare name on a PhotoshopPsAnchorPositionType.Id value, to the fixed
' integer 9, the highest of the anchor constants. MEF exports it as an IElementResolver.
' InitializeMetadata registers one action, which accepts only the parameterless form and returns
' the integer without consulting scope or context.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class psBottomRightResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids chain this resolver after PsAnchorPositionResolver and declare an
            ' IntegerType result, the same pair as SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsAnchorPositionType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any parameter makes CanHandle return False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Counting row by row from psTopLeft at 1, the bottom row's third column is 2*3+3 = 9.
            Dim r As Result = cyrevan.script.common.IntegerType.Result(9)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' IsConstant matches the fact that Execute ignores every argument it receives.
        Dim act = New action_noparam(ResolverActionAttributes.IsConstant)
        _actions.Add(act)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBottomRight"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsAnchorPositionType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The dotted id places psbottomright under the photoshop.psanchorposition parent Id.
            Return "photoshop.psanchorposition.psbottomright"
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

End Class
