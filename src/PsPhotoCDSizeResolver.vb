' Registers, as a MEF export of IElementResolver, a resolver that turns a PhotoshopType.Id subject
' into a result typed PhotoshopPsPhotoCDSizeType.Id. InitializeMetadata adds one parameterless
' action whose Execute builds a Result that holds that type id and nothing else. The six resolvers
' psMinimumPhotoCD, psSmallPhotoCD, psMediumPhotoCD, psLargePhotoCD, psExtraLargePhotoCD and
' psMaximumPhotoCD declare this same id as their subject type, so their constants hang off the
' value produced here.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PsPhotoCDSizeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' None is used here; the size constants that take this resolver's result as their subject
        ' pass Constant instead.
        Dim a = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsPhotoCDSize"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPhotoCDSizeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psphotocdsize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psphotocdsize"
        End Get
    End Property

#Region "action_noparam"
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids must match SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPhotoCDSizeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' If any parameter is present, the action declines.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' Marks the access resolved and returns the same object that is stored in
            ' accessor.result, so both routes see one Result.
            accessor.result = New Result With {.TypeId = PhotoshopPsPhotoCDSizeType.Id}
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
