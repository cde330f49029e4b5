' Resolves an argument-less PsPathKind reference on a PhotoshopType subject to a Result that
' carries only the PhotoshopPsPathKindType.Id type. InitializeMetadata adds the nested action
' once, and CanHandle admits it only for zero-parameter accessors. Execute stores the Result on
' the accessor, flags it resolved and returns it. Path-kind constants like psNormalPathResolver
' list PhotoshopPsPathKindType.Id as their subject.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


''' <summary>
''' The MEF Export under IElementResolver lets composition find the class; nothing constructs it by
''' name.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsPathKindResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registered with None, unlike the path-kind constants, which pass LastMethod.
        Dim a As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsPathKind"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsPathKindType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspathkind"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "pspathkind"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These subject and result ids must stay equal to SubjectTypeIds and ResultTypeIds, or
            ' the action and the resolver describe different types.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPathKindType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As New cyrevan.script.common.Result
            result.TypeId = PhotoshopPsPathKindType.Id
            accessor.result = result
            ' accessor.result and the return value are the same object.
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
