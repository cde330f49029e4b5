' Wraps an art layer's ApplyBlurMore filter as a script element resolver, exported through MEF as
' an IElementResolver. Its metadata holds a single nested action with no parameters. CanHandle
' lets the action run only after an element whose result is an art layer. Execute then calls the
' filter on that layer, sets an empty result and marks the element resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyBlurMoreResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_artlayer_applyblurmore
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Boolean
            ' The decision depends only on the previous result's type id, so any result tagged as
            ' an art layer is accepted.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' This late-bound call on an Object depends on the earlier type check, because it
            ' assumes Obj is a layer exposing ApplyBlurMore.
            obj.ApplyBlurMore()
            accessor.result = EmptyType.Result()
            ' The element is flagged as resolved only after the filter call returns. If that call
            ' throws, the flag stays unset.
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim member As New action_artlayer_applyblurmore(0)
        _actions.Add(member)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyBlurMore"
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
            Return "photoshop.applyblurmore"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applyblurmore"
        End Get
    End Property
End Class
