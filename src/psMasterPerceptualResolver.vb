' Turns the psMasterPerceptual palette member into the integer 9. The resolver sits under
' PhotoshopPsPaletteTypeType.Id, reached through PsPaletteTypeResolver from a PhotoshopType, and
' reports IntegerType.Id as its result. InitializeMetadata adds its only action. That action
' handles zero-parameter accessors and returns the same constant on every call.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


<Export(GetType(IElementResolver))> _
Public Class psMasterPerceptualResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The action is registered as LastMethod, while the palette type resolver uses None.
        Dim a As New action_noparam(ResolverActionAttributes.LastMethod)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psMasterPerceptual"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPaletteTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The Id reuses the PsPaletteTypeResolver.Id prefix and adds this member's lower-case
            ' name.
            Return "photoshop.pspalettetype.psmasterperceptual"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids handed to the base must match SubjectTypeIds and
            ' ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsPaletteTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As cyrevan.script.common.Result
            ' The constant is fixed at 9, with no input read, and it is written to accessor.result
            ' before resolved is set.
            result = cyrevan.script.common.IntegerType.Result(9)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
