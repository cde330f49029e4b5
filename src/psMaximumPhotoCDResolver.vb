' Gives psMaximumPhotoCD on PhotoshopPsPhotoCDSizeType the integer 6, and registers itself as an
' IElementResolver via MEF export. InitializeMetadata stores one Constant action, and that action
' resolves only when the accessor has no parameters. Of the six size constants, whose values are 1
' through 6, this is the highest, one above psExtraLargePhotoCD at 5. Adding a size above it would
' need a new value, since every number from 1 to 6 is already used.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psMaximumPhotoCDResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Constant, like the other fixed-integer resolvers.
        Dim a = New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psMaximumPhotoCD"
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
            ' The Id equals the size subject id followed by ".psmaximumphotocd".
            Return "photoshop.psphotocdsize.psmaximumphotocd"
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
            ' Keep these ids in step with SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsPhotoCDSizeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' Accesses with arguments fall through to False.
            If accessor.Has0Params() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Fixed at 6; resolver, scope and context are ignored.
            accessor.result = IntegerType.Result(6)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

#End Region
End Class
