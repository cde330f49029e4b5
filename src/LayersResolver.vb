' Resolves the Layers member for five subject types, where it means two different things. For a
' document or a layer set it is a collection of layers. For PDF, Photoshop and TIFF save options
' it is a Boolean setting. InitializeMetadata adds one action per subject type, and each CanHandle
' accepts only its own previous result type. The document action can also return a single layer
' chosen by index or name; it then tells art layers from layer sets by the runtime type name of
' the item. Every Execute stores its result on the accessor, marks it resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class LayersResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Protected Overrides Sub InitializeMetadata()
		'CCC-GENERATED:resolver_actions=true
		'DO NOT MODIFY ANYTHING IN THIS BLOCK OR BELOW BECAUSE CODE IS AUTO-GENERATED BASED ON ElementSpec TABLE
        'CCC-GENERATED action constructors/initializers
		Dim action_document_layers As New action_document_layers(0)
		_actions.Add(action_document_layers)
		' The layer-set action returns only the collection. It offers no item lookup, unlike the
		' document action.
		Dim action_layerset_layers As New action_layerset_layers(0)
		_actions.Add(action_layerset_layers)
		' The three save-options actions reuse the name Layers but wrap the value as a Boolean, so
		' from these subjects a script gets a flag rather than a collection.
		Dim action_pdfsaveoptions_layers As New action_pdfsaveoptions_layers(0)
		_actions.Add(action_pdfsaveoptions_layers)
		Dim action_photoshopsaveoptions_layers As New action_photoshopsaveoptions_layers(0)
		_actions.Add(action_photoshopsaveoptions_layers)
		Dim action_tiffsaveoptions_layers As New action_tiffsaveoptions_layers(0)
		_actions.Add(action_tiffsaveoptions_layers)

		'CCC-GENERATED-END:resolver_actions

	End Sub
	Public Class action_document_layers
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' There are three result ids. The first is the collection for the no-parameter case;
			' the other two are the two kinds of single item the lookup may return.
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopLayersType.Id & "," & PhotoshopArtLayerType.Id & "," & PhotoshopLayerSetType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			Dim res = subject.Layers
			' One parameter selects an item; with none, the collection is returned.
			If accessor.Has1Params Then
				Dim v1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
				Dim item As Object = Nothing
				' After UndoubleQuotes, "2" becomes Item(2) with an Integer, while a quoted name
				' such as "Background" becomes Item("Background") with a string. A numeric text
				' with a fraction is rounded by the Integer conversion.
				If IsNumeric(v1) Then
					item = res.Item(CType(v1, Integer))
				Else
					item = res.Item(v1)
				End If
				'art or layerset can be returned
				If TypeName(item).ToLowerInvariant = "layerset" Then
					' The runtime type name is lower-cased before the comparison, so LayerSet and
					' layerset both take this branch.
					accessor.result = PhotoshopLayerSetType.Result(item)
				Else
					' Any other type name lands here, so the item is wrapped as an art layer. This
					' includes "Nothing" if the lookup returned no object.
					accessor.result = PhotoshopArtLayerType.Result(item)
				End If
			Else
				accessor.result = PhotoshopLayersType.Result(res)
			End If
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Class action_layerset_layers
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' Only the collection type is declared, since this action never returns a single item.
			MyBase.New("layerset", attributes, PhotoshopLayerSetType.Id, PhotoshopLayersType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopLayerSetType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			Dim res = subject.Layers
			' The collection is returned whole. A parameter on the step is not read.
			accessor.result = PhotoshopLayersType.Result(res)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Class action_pdfsaveoptions_layers
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The result is a Boolean: for this subject the same member name holds a save setting,
			' not layers.
			MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			Dim res = subject.Layers
			' The value of Layers goes unchanged to BooleanType.Result.
			accessor.result = BooleanType.Result(res)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Class action_photoshopsaveoptions_layers
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' Same pattern as the PDF action, keyed to the Photoshop save-options type.
			MyBase.New("photoshopsaveoptions", attributes, PhotoshopPhotoshopSaveOptionsType.Id, BooleanType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopPhotoshopSaveOptionsType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			Dim res = subject.Layers
			' The flag is wrapped as a Boolean, just as for PDF options.
			accessor.result = BooleanType.Result(res)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Class action_tiffsaveoptions_layers
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' Same pattern again, keyed to the TIFF save-options type.
			MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, BooleanType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			Dim res = subject.Layers
			' The flag is wrapped as a Boolean, just as for the other two save-options types.
			accessor.result = BooleanType.Result(res)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class '#END GENERATED CODE

#End Region 'Actions
	Public Overrides ReadOnly Property Name As String
		Get
			Return "Layers"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Five subject ids are joined with commas, in the order in which the actions are
			' added.
			Return PhotoshopDocumentType.Id & "," & PhotoshopLayerSetType.Id & "," & PhotoshopPDFSaveOptionsType.Id & "," & PhotoshopPhotoshopSaveOptionsType.Id & "," & PhotoshopTiffSaveOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' This is the union of every action's result ids: the collection, Boolean, art layer
			' and layer set.
			Return PhotoshopLayersType.Id & "," & BooleanType.Id & "," & PhotoshopArtLayerType.Id & "," & PhotoshopLayerSetType.Id
		End Get
	End Property
	'CCC-GENERATED:Id=true:Prop
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.layers"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			' Returns the shared Id, so the instance and static identifiers agree.
			Return LayersResolver.Id
		End Get
	End Property
	'CCC-GENERATED-END:Id

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "layers"
		End Get
	End Property

End Class
