' Resolves psMediumPhotoCD under PhotoshopPsPhotoCDSizeType to the integer 3, and is exported via
' MEF as an IElementResolver. InitializeMetadata registers exactly one Constant action, which
' accepts only parameterless accesses and then stores and returns the fixed result. Within the
' size family the neighbours are psSmallPhotoCD at 2 and psLargePhotoCD at 4. psLab8 also yields
' 3, but it belongs to the color-space subject type.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psMediumPhotoCDResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Constant attribute, paired with ImageKeys "constant".
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psMediumPhotoCD"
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
            ' The parent id "photoshop.psphotocdsize" joined by a dot to "psmediumphotocd".
            Return "photoshop.psphotocdsize.psmediumphotocd"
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
            ' The subject and result ids repeat SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsPhotoCDSizeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' Any argument makes the action decline.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Constant 3, computed from nothing passed in.
            accessor.result = IntegerType.Result(3)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
