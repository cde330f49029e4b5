' Provides a MEF-exported resolver that takes a Photoshop art layer from the preceding step and
' produces a Boolean saying whether it is the background layer. InitializeMetadata registers one
' nested action. That action's CanHandle accepts the step only when the previous result carries
' the art layer type id. Its Execute then reads the layer object from that same previous result,
' stores the wrapped answer on the accessor and flags it resolved.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The Export attribute lets MEF composition discover this class as an IElementResolver without any
''' explicit registration.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class IsBackgroundLayerResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' SubjectParent goes with actions whose subject is the preceding element's result, which
        ' CanHandle and Execute both read through accessor.prev.
        Dim action_artlayer_isbackgroundlayer As New action_artlayer_isbackgroundlayer(ResolverActionAttributes.SubjectParent)
        _actions.Add(action_artlayer_isbackgroundlayer)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "IsBackgroundLayer"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopArtLayerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return BooleanType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the base Id with a Shared value, and TypeId returns it, so the static and
    ''' instance lookups give the same string.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.isbackgroundlayer"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return IsBackgroundLayerResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "isbackgroundlayer"
        End Get
    End Property

    Public Class action_artlayer_isbackgroundlayer
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any other previous result type returns False, so this action does not claim that
            ' step.
            If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim _subject = accessor.prev.result.Obj
            Dim value = _subject.IsBackgroundLayer()
            ' The Boolean is wrapped as a result. It is stored on the accessor and also returned,
            ' so callers can read it from either place.
            accessor.result = BooleanType.Result(value)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
