' Supplies the fixed integer 5 for the psExtraLargePhotoCD member of PhotoshopPsPhotoCDSizeType,
' exported through MEF as an IElementResolver. InitializeMetadata registers one action flagged
' Constant, and that action only handles accesses without parameters. The sibling size resolvers
' return 1, 2, 3, 4 and 6, so across the six the values are distinct, 1 to 6, with this one second
' highest.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psExtraLargePhotoCDResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Constant pairs with the "constant" ImageKeys value further down.
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psExtraLargePhotoCD"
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
            ' The Id is the subject type id "photoshop.psphotocdsize" with ".psextralargephotocd"
            ' appended, the lowercased Name.
            Return "photoshop.psphotocdsize.psextralargephotocd"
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
            MyBase.New("noparam", attributes, PhotoshopPsPhotoCDSizeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' An access with one or more arguments returns False.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Built from the literal alone; scope and context are not read, so every call gives 5.
            accessor.result = IntegerType.Result(5)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
