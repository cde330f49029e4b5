' Exposes an art layer's ApplyDifferenceClouds filter to scripts as an element resolver, exported
' through MEF under IElementResolver. Its metadata holds one nested action that needs no
' parameters. CanHandle approves the action only when the preceding element's result carries the
' art layer type id. Execute then calls the filter on that layer, stores an empty result and marks
' the element resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyDifferenceCloudsResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_artlayer_applydifferenceclouds
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The art layer subject and empty result type passed here mirror SubjectTypeIds and
            ' ResultTypeIds below.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Boolean
            ' The test uses only the type id of the previous element's result, so the Obj behind
            ' it is taken on trust by Execute.
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' This call is late-bound because obj is typed Object. A missing member raises an
            ' error here at run time, and the element then stays unresolved.
            obj.ApplyDifferenceClouds()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim member As New action_artlayer_applydifferenceclouds(0)
        _actions.Add(member)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyDifferenceClouds"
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
            Return "photoshop.applydifferenceclouds"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applydifferenceclouds"
        End Get
    End Property
End Class
