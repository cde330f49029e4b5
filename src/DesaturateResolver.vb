' Exports a resolver whose single action calls Desaturate on an art layer subject and yields an
' empty result. CanHandle accepts only an art layer as the previous step's result. Execute works
' on that result's object and then replaces the step's result with EmptyType.Result().
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class DesaturateResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()

    End Sub

    ''' <summary>
    ''' A single action with attributes 0, matching the one subject id in SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim a As New action_artlayer_desaturate(0)
        _actions.Add(a)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Desaturate"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.desaturate"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "desaturate"
        End Get
    End Property

    Public Class action_artlayer_desaturate
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' Takes the art layer type as its subject and EmptyType as its result, the same pair
            ' ResultTypeIds and SubjectTypeIds report.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            Else
                Return False
            End If
        End Function
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim a = accessor.prev.result.Obj
            ' Desaturate acts on the layer object in place. If it throws, the accessor is left
            ' without a result and is not marked resolved.
            a.Desaturate()
            ' The layer is not carried forward; the step yields an empty value.
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
