' Maps psMinimumPhotoCD, a member of PhotoshopPsPhotoCDSizeType, to the integer 1, and is exported
' through MEF as an IElementResolver. A single Constant action is registered, and it resolves only
' accesses without parameters, writing the result and resolved flag to the accessor. This is the
' lowest of the six size values, which run 1 to 6 up to psMaximumPhotoCD. psRGB8 also returns 1,
' but it is keyed on the color-space subject type.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psMinimumPhotoCDResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Constant, matching the "constant" image key.
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psMinimumPhotoCD"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPhotoCDSizeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The size subject id plus ".psminimumphotocd".
            Return "photoshop.psphotocdsize.psminimumphotocd"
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

#Region "action_noparam"
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These ids must stay consistent with the resolver's subject and result properties.
            MyBase.New("noparam", attributes, PhotoshopPsPhotoCDSizeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' Parameters of any count make CanHandle return False.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Always 1, whatever the scope or context.
            accessor.result = IntegerType.Result(1)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
