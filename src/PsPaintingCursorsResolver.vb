' Provides, via a MEF export, the resolver that yields a Result of type
' PhotoshopPsPaintingCursorsType.Id from a PhotoshopType subject. psBrushSizeResolver,
' psPreciseResolver and psStandardResolver take that result type as their subject. They return the
' integer constants 3, 2 and 1.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class PsPaintingCursorsResolver
    Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsPaintingCursors"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsPaintingCursorsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' This value is shared and is also returned by TypeId, so the class-level id and the instance
    ''' id cannot drift apart.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspaintingcursors"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "pspaintingcursors"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' The action uses the Supported attribute, unlike the Constant attribute given to the
        ' actions of the resolvers whose subject is this type.
        Dim __actionnoparam As New action_noparam(ResolverActionAttributes.Supported)
        _actions.Add(__actionnoparam)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPaintingCursorsType.Id)
        End Sub

        Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' True only for zero parameters; for example, an access with one argument returns
            ' False here.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As New Result
            ' No value is attached, just the type id, which the constant resolvers on this subject
            ' key on.
            result.TypeId = PhotoshopPsPaintingCursorsType.Id
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
