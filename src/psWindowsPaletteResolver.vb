' Yields the psWindowsPalette palette member as the integer 3. The subject is
' PhotoshopPsPaletteTypeType.Id, as returned by PsPaletteTypeResolver from a PhotoshopType, and
' the result type is IntegerType.Id. InitializeMetadata registers one action, which is limited to
' parameterless accessors. Execute stores IntegerType.Result(3) on the accessor, sets resolved and
' returns the Result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


''' <summary>
''' MEF finds this class by its IElementResolver export.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psWindowsPaletteResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registered as LastMethod; the palette type resolver uses None.
        Dim a As New action_noparam(ResolverActionAttributes.LastMethod)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psWindowsPalette"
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
            ' Formed from PsPaletteTypeResolver.Id with this member's lower-case name appended.
            Return "photoshop.pspalettetype.pswindowspalette"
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
        ''' Accessors that carry parameters are declined.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As cyrevan.script.common.Result
            ' The value is fixed at 3, and resolver, scope and context are never read.
            result = cyrevan.script.common.IntegerType.Result(3)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
