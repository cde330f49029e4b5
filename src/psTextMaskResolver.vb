' Gives the psTextMask path-kind member the integer value 5. It resolves on a
' PhotoshopPsPathKindType.Id subject, which is what PsPathKindResolver yields, and returns an
' IntegerType Result. One action is registered. It handles only zero-parameter accessors, and its
' Execute writes IntegerType.Result(5) into the accessor and marks it resolved.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


''' <summary>
''' Exported to MEF as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psTextMaskResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' LastMethod, while PsPathKindResolver registers None.
        Dim a As New action_noparam(ResolverActionAttributes.LastMethod)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psTextMask"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPathKindType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Prefixed with PsPathKindResolver's Id, then this member's lower-case name.
            Return "photoshop.pspathkind.pstextmask"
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
            MyBase.New("noparam", attributes, PhotoshopPsPathKindType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Any parameter causes a refusal.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As cyrevan.script.common.Result
            ' psUniformResolver also returns 5, but for the palette type, so the subject type is
            ' what tells the two apart.
            result = cyrevan.script.common.IntegerType.Result(5)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
