' Exposes, through a MEF export of IElementResolver, a resolver that maps a subject of
' PhotoshopType.Id to a result typed PhotoshopPsPhotoCDColorSpaceType.Id. InitializeMetadata
' registers its single nested action. That action accepts an access only when it has no
' parameters, and then returns a Result carrying only that type id. The same id is the subject
' type declared by psLab8, psLab16, psRGB8 and psRGB16, so their integer constants apply to what
' this resolver produces.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PsPhotoCDColorSpaceResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Passes None, whereas the integer constant resolvers beside it pass Constant.
        Dim a = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsPhotoCDColorSpace"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPhotoCDColorSpaceType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psphotocdcolorspace"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psphotocdcolorspace"
        End Get
    End Property

#Region "action_noparam"
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These two ids must stay equal to SubjectTypeIds and ResultTypeIds, or the action and
            ' its resolver will describe different types.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPhotoCDColorSpaceType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Only TypeId is set, so the Result names the type and carries no concrete value.
            accessor.result = New Result With {.TypeId = PhotoshopPsPhotoCDColorSpaceType.Id}
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
