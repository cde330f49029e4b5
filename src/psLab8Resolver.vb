' Returns the integer 3 for psLab8 under PhotoshopPsPhotoCDColorSpaceType, and is made
' discoverable by a MEF export of IElementResolver. InitializeMetadata adds one Constant action,
' which accepts only accesses without parameters and sets the accessor's result and resolved flag.
' Among the color-space constants, psRGB8 is 1, psRGB16 is 2 and psLab16 is 4, so this value sits
' between the two RGB values and psLab16.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psLab8Resolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Flagged Constant, consistent with ImageKeys returning "constant".
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLab8"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPhotoCDColorSpaceType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The color-space subject id extended by ".pslab8".
            Return "photoshop.psphotocdcolorspace.pslab8"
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
            ' Subject is the color-space type and result is IntegerType, the same pair the
            ' resolver's properties declare.
            MyBase.New("noparam", attributes, PhotoshopPsPhotoCDColorSpaceType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' Rejects any access that carries parameters.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Always 3; no input changes it.
            accessor.result = IntegerType.Result(3)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
