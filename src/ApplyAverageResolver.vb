' Makes an art layer's ApplyAverage filter callable from scripts as an element resolver, exported
' through MEF under IElementResolver. InitializeMetadata registers one nested action that takes no
' parameters. During resolution, CanHandle accepts the element only when the previous element
' yielded an art layer. Execute then runs the filter on that layer and returns an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class ApplyAverageResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_artlayer_applyaverage
        Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' These subject and result type ids match SubjectTypeIds and ResultTypeIds. Changing
            ' one without the other makes the action and its resolver disagree.
            MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Boolean
            If (accessor.prev.result.TypeId = PhotoshopArtLayerType.Id) Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As Script.Common.IElementResolver, ByVal scope As Script.Common.Scope, ByVal context As Script.Common.ElementContext, ByVal accessor As Script.Common.ElementAccessor) As Object
            Dim obj As Object = accessor.prev.result.Obj
            ' The method is found by name at run time because obj is typed Object. A result object
            ' without ApplyAverage fails here rather than at compile time.
            obj.ApplyAverage()
            accessor.result = EmptyType.Result()
            accessor.resolved = True
            Return accessor.result
        End Function


    End Class


    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim member As New action_artlayer_applyaverage(0)
        _actions.Add(member)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ApplyAverage"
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
            Return "photoshop.applyaverage"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' TypeId returns the shared Id, so the instance id and the class-level id cannot drift
            ' apart.
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "applyaverage"
        End Get
    End Property
End Class
