' Resolves psLargePhotoCD, a member of PhotoshopPsPhotoCDSizeType, to the integer 4, and is
' exported through MEF as an IElementResolver. A single Constant action handles only parameterless
' accesses and writes the fixed result into the accessor. Taken in order of value, the size
' constants run psMinimumPhotoCD 1, psSmallPhotoCD 2, psMediumPhotoCD 3, this 4,
' psExtraLargePhotoCD 5 and psMaximumPhotoCD 6.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psLargePhotoCDResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The Constant attribute is shared by every integer-valued resolver here.
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLargePhotoCD"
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
            ' Built from "photoshop.psphotocdsize" followed by the lowercased Name
            ' "pslargephotocd".
            Return "photoshop.psphotocdsize.pslargephotocd"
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
            ' The base constructor receives the same subject and result ids as SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsPhotoCDSizeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' Returns False if any parameter is supplied.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The literal 4 is unaffected by scope or context, so repeated calls agree.
            accessor.result = IntegerType.Result(4)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
