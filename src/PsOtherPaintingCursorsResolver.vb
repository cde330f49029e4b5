' Makes a resolver available to MEF under IElementResolver that resolves a PhotoshopType subject
' to the type PhotoshopPsOtherPaintingCursorsType.Id. InitializeMetadata adds one action with the
' Supported attribute. That action accepts only parameterless access and produces a valueless
' Result tagged with the type. psPreciseOtherResolver and psStandardOtherResolver use that type as
' their subject.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class PsOtherPaintingCursorsResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsOtherPaintingCursors"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsOtherPaintingCursorsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' The resolvers keyed to this type reuse this id as a prefix, as in
    ''' "photoshop.psotherpaintingcursors.pspreciseother", so a rename here should be mirrored in
    ''' their ids.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psotherpaintingcursors"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psotherpaintingcursors"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        Dim __actionnoparam As New action_noparam(ResolverActionAttributes.Supported)
        _actions.Add(__actionnoparam)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsOtherPaintingCursorsType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Returns True only when the accessor carries zero parameters; an access with any
            ' argument gets False.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Only TypeId is set, so the Result holds no value beyond its type.
            Dim result As New Result
            result.TypeId = PhotoshopPsOtherPaintingCursorsType.Id
            ' The same object is stored on the accessor and returned.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
