' Resolves the psWebPalette palette member to the integer 4. It works on a
' PhotoshopPsPaletteTypeType.Id subject, which comes from PsPaletteTypeResolver, and answers with
' IntegerType.Id. One action, added in InitializeMetadata, handles only accessors with zero
' parameters. Its Execute ignores resolver, scope and context.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


''' <summary>
''' Exported for MEF under the IElementResolver contract.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psWebPaletteResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' LastMethod, like every constant resolver here, while the type resolver uses None.
        Dim a As New action_noparam(ResolverActionAttributes.LastMethod)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psWebPalette"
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
            ' PsPaletteTypeResolver.Id plus a lower-case member segment; TypeId returns it.
            Return "photoshop.pspalettetype.pswebpalette"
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
        ''' Returns False whenever the accessor has parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As cyrevan.script.common.Result
            ' psVectorMaskResolver also returns 4, for path kinds, so the same integer comes from
            ' two constants of different subject types.
            result = cyrevan.script.common.IntegerType.Result(4)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
