' Supplies psLocalPerceptual, a member of the palette type, as the integer 6. Its subject is
' PhotoshopPsPaletteTypeType.Id, which PsPaletteTypeResolver yields from a PhotoshopType, so this
' resolver is the last step of a chain that runs from PhotoshopType to PsPaletteType to
' psLocalPerceptual. Its single action fires only when the accessor has no parameters.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


<Export(GetType(IElementResolver))> _
Public Class psLocalPerceptualResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' This action is marked LastMethod; PsPaletteTypeResolver registers its own action with
        ' None.
        Dim a As New action_noparam(ResolverActionAttributes.LastMethod)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLocalPerceptual"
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
            ' The dotted Id is PsPaletteTypeResolver.Id followed by the member name in lower case,
            ' and TypeId returns this same string.
            Return "photoshop.pspalettetype.pslocalperceptual"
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
            ' The integer result type passed here must agree with ResultTypeIds, and the subject
            ' must agree with SubjectTypeIds.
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
            ' The value is fixed: resolver, scope and context are not read, so every call yields
            ' an integer Result of 6.
            result = cyrevan.script.common.IntegerType.Result(6)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
