' Resolves the psPreviousPalette palette member to the integer 12. Its subject is
' PhotoshopPsPaletteTypeType.Id, which PsPaletteTypeResolver returns, and its result is
' IntegerType.Id. The single action from InitializeMetadata runs only for an accessor with zero
' parameters. Execute ignores its other arguments and returns a fixed Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


''' <summary>
''' MEF discovers the class through this IElementResolver export.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPreviousPaletteResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registered with LastMethod, in contrast with the None on the palette type resolver.
        Dim a As New action_noparam(ResolverActionAttributes.LastMethod)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPreviousPalette"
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
            ' PsPaletteTypeResolver.Id extended by this member's lower-case name.
            Return "photoshop.pspalettetype.pspreviouspalette"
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
            MyBase.New("noparam", attributes, PhotoshopPsPaletteTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Parameters on the accessor make CanHandle return False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As cyrevan.script.common.Result
            ' The value is always 12, the highest of the palette constants in this document; it is
            ' stored on the accessor, which is flagged resolved.
            result = cyrevan.script.common.IntegerType.Result(12)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
