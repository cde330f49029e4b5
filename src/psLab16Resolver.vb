' Provides the constant 4 for psLab16 on PhotoshopPsPhotoCDColorSpaceType, and is exported via MEF
' as an IElementResolver. One Constant-flagged action is registered, and it resolves only
' parameterless accesses. The sibling color-space constants are psRGB8 1, psRGB16 2 and psLab8 3,
' which makes this the largest of the four. psLargePhotoCD also returns 4, but it is keyed on the
' size type, so the values collide only in number.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psLab16Resolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Constant matches ImageKeys "constant".
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLab16"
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
            ' Formed as the subject id "photoshop.psphotocdcolorspace" plus "." plus the
            ' lowercased Name.
            Return "photoshop.psphotocdcolorspace.pslab16"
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
            ' Must mirror SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsPhotoCDColorSpaceType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' A fixed literal, independent of resolver, scope and context.
            accessor.result = IntegerType.Result(4)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
