' Resolves psRelative, a parameterless name on a value typed
' PhotoshopPsAdjustmentReferenceType.Id, to the fixed integer 1. MEF exports the class as an
' IElementResolver. InitializeMetadata registers one action, which accepts only the bare name and
' returns the integer without reading scope, context or earlier results.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))> _
Public Class psRelativeResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the type that PsAdjustmentReferenceResolver yields, so psRelative
            ' follows that resolver. The result is an integer, as ResultTypeIds reports.
            MyBase.New("noparam", attributes, PhotoshopPsAdjustmentReferenceType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Parameters make CanHandle return False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' This is a fixed value. psAbsolute gives 2 under the same subject, keeping the two
            ' choices distinct. psTopLeft also yields 1, but under the anchor-position subject, so
            ' the integer alone does not identify the subject.
            Dim r As Result = cyrevan.script.common.IntegerType.Result(1)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The IsConstant flag is set because the value is fixed.
        Dim act = New action_noparam(ResolverActionAttributes.IsConstant)
        _actions.Add(act)

    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psRelative"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsAdjustmentReferenceType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id nests psrelative under the photoshop.psadjustmentreference parent Id.
            Return "photoshop.psadjustmentreference.psrelative"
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
