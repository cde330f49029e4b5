' Resolves an argument-less PsPaletteType reference on a PhotoshopType subject to a Result that
' has a TypeId of PhotoshopPsPaletteTypeType.Id and no value. InitializeMetadata registers the one
' nested action. CanHandle admits that action only for a zero-parameter accessor, and Execute
' writes the typed Result back into the accessor. Palette constant resolvers such as
' psUniformResolver take that type as their subject.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


''' <summary>
''' Exported to MEF under the IElementResolver contract, so composition discovers this class instead
''' of code constructing it by name.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsPaletteTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registered with None, while the palette constant resolvers pass LastMethod.
        Dim a As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsPaletteType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsPaletteTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspalettetype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "pspalettetype"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPaletteTypeType.Id)
        End Sub

        ''' <summary>
        ''' An accessor with one or more parameters makes the action decline.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Only TypeId is set, so the Result names a type and carries no data.
            Dim result As New cyrevan.script.common.Result
            result.TypeId = PhotoshopPsPaletteTypeType.Id
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
