' Gives scripts the ArtLayers collection of either a document or a layer set. Two actions are
' registered, one per subject type. Each CanHandle tests the type id of the previous step's
' result, and the two ids differ, so at most one action accepts a given input. Both then read
' ArtLayers the same way and wrap it as an ArtLayers result that later steps can consume.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))>
Public Class ArtLayersResolver
    Inherits AbstractPhotoshopResolver

    Shared ReadOnly Property Id As String
        Get
            Return "photoshop.artlayers"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ArtLayers"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The two subject ids are joined with a comma into one string, listing both inputs
            ' that the actions below accept.
            Return PhotoshopDocumentType.Id & "," & PhotoshopLayerSetType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopArtLayersType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "artlayers"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' Each subject type listed above has its own action, so adding a third subject means
        ' adding both an id to SubjectTypeIds and another action here.
        Dim action0 = New action_document_artlayers(0)
        Me._actions.Add(action0)
        Dim action1 = New action_layerset_artlayers(0)
        Me._actions.Add(action1)
    End Sub

    Public Class action_document_artlayers
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopArtLayersType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a document result passes this check; a layer set result is left for the second
            ' action.
            If (accessor.prev.result.TypeId = PhotoshopDocumentType.Id) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            ' ArtLayers is read from whatever object the previous step held, so documents and
            ' layer sets go through identical code here.
            Dim o = s.ArtLayers
            accessor.result = PhotoshopArtLayersType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_layerset_artlayers
        Inherits ElementResolverAction
        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, PhotoshopArtLayersType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Mirrors the document action but keys on the layer set type id, so the two actions
            ' never both accept the same input.
            If (accessor.prev.result.TypeId = PhotoshopLayerSetType.Id) Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim s = accessor.prev.result.Obj
            Dim o = s.ArtLayers
            accessor.result = PhotoshopArtLayersType.Result(o)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
