' Returns the fixed integer 1 for the member psUniformNoise of a value typed
' PhotoshopPsNoiseDistributionType.Id. InitializeMetadata adds one action flagged Constant, which
' applies only to bare accesses. Execute stores IntegerType.Result(1) on the accessor and marks it
' resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psUniformNoiseResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the type that PsNoiseDistributionResolver returns, so this member is
            ' reached through that result, and its result type is integer.
            MyBase.New("noparam", attributes, PhotoshopPsNoiseDistributionType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accesses with any parameters are declined.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Nothing from the arguments is used. Under the same subject, psGaussianNoise gives 2
            ' and this gives 1.
            accessor.result = IntegerType.Result(1)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Flagged Constant because the value is the same on every call.
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psUniformNoise"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsNoiseDistributionType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The Id is the parent key "photoshop.psnoisedistribution" with ".psuniformnoise"
            ' appended.
            Return "photoshop.psnoisedistribution.psuniformnoise"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' All of the constant resolvers share this image key.
            Return "constant"
        End Get
    End Property
End Class
