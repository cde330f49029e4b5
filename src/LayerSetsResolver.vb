' Lets a script reach the LayerSets collection from either a document or a layer set, so nested
' groups can be walked one step at a time. InitializeMetadata registers two actions, one per
' subject type. Each CanHandle compares the previous result's type id with its own subject id.
' Each Execute reads LayerSets from the wrapped object and wraps it as the layer-sets type.
' Neither action reads a parameter, so no single item is picked here, unlike the Layers and
' LayerComps resolvers.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class LayerSetsResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Protected Overrides Sub InitializeMetadata()
		'CCC-GENERATED:resolver_actions=true
		'DO NOT MODIFY ANYTHING IN THIS BLOCK OR BELOW BECAUSE CODE IS AUTO-GENERATED BASED ON ElementSpec TABLE
        'CCC-GENERATED action constructors/initializers
		Dim action_document_layersets As New action_document_layersets(0)
		_actions.Add(action_document_layersets)
		' The second action has the same result type as the first; only the subject type differs.
		Dim action_layerset_layersets As New action_layerset_layersets(0)
		_actions.Add(action_layerset_layersets)

		'CCC-GENERATED-END:resolver_actions

	End Sub
	Public Class action_document_layersets
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopLayerSetsType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' A layer-set subject is rejected here and is taken by the second action instead.
			If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			' The collection itself is returned; Execute does not index into it.
			Dim res = subject.LayerSets
			accessor.result = PhotoshopLayerSetsType.Result(res)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class '#END GENERATED CODE

	Public Class action_layerset_layersets
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, PhotoshopLayerSetsType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			' Same body as the document action. The member is read from a layer set instead of a
			' document.
			Dim res = subject.LayerSets
			accessor.result = PhotoshopLayerSetsType.Result(res)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class '#END GENERATED CODE

#End Region 'Actions
	Public Overrides ReadOnly Property Name As String
		Get
			Return "LayerSets"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Both subject ids are joined with commas, in the same order in which the actions are
			' added.
			Return PhotoshopDocumentType.Id & "," & PhotoshopLayerSetType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' Both actions produce this one type, so a single id is listed.
			Return PhotoshopLayerSetsType.Id
		End Get
	End Property
	'CCC-GENERATED:Id=true:Prop
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.layersets"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			' Returns the shared Id, so the instance and static identifiers agree.
			Return LayerSetsResolver.Id
		End Get
	End Property
	'CCC-GENERATED-END:Id

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "layersets"
		End Get
	End Property

End Class
