' Resolves item access on Photoshop collection objects in a script: when the previous step's
' result is one of fourteen collection types, it picks one member by number or by name and wraps
' it as the matching item type. The outer resolver is exported under the IElementResolver
' contract. InitializeMetadata registers one nested action per collection type, and each action
' declares a single ItemKey parameter. At run time an action's CanHandle matches on the previous
' result's type id. Its Execute then reads the key from accessor.param1, indexes the collection
' object, stores the wrapped item in accessor.result and marks the accessor resolved.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.types

''' <summary>
''' The Export attribute lets a MEF composition container discover this class when something imports
''' the IElementResolver contract.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class ItemResolver
	Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Fills the inherited _actions list with fourteen actions, one per supported collection type,
	''' in the same order as the ids in SubjectTypeIds and ResultTypeIds. Every action is created
	''' with ResolverActionAttributes.NONE and gets one parameter named ItemKey typed as
	''' ObjectType.Id. Supporting another collection takes an entry here, a nested action class
	''' below, and an id at the same position in both id lists.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()
		' The key is declared as ObjectType because it may hold either a number or a name; the
		' action's Execute decides which at run time.
		Dim ar_artlayers_item = New action_artlayers_item(ResolverActionAttributes.NONE)
		ar_artlayers_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_artlayers_item)

		Dim ar_channels_item = New action_channels_item(ResolverActionAttributes.NONE)
		ar_channels_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_channels_item)

		Dim ar_colorsamplers_item = New action_colorsamplers_item(ResolverActionAttributes.NONE)
		ar_colorsamplers_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_colorsamplers_item)

		Dim ar_countitems_item = New action_countitems_item(ResolverActionAttributes.NONE)
		ar_countitems_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_countitems_item)

		Dim ar_documents_item = New action_documents_item(ResolverActionAttributes.NONE)
		ar_documents_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_documents_item)

		Dim ar_historystates_item = New action_historystates_item(ResolverActionAttributes.NONE)
		ar_historystates_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_historystates_item)

		Dim ar_layercomps_item = New action_layercomps_item(ResolverActionAttributes.NONE)
		ar_layercomps_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_layercomps_item)

		' The layers action is registered like the others, but its nested class produces the
		' generic ObjectType rather than a Photoshop-specific item type.
		Dim ar_layers_item = New action_layers_item(ResolverActionAttributes.NONE)
		ar_layers_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_layers_item)

		Dim ar_layersets_item = New action_layersets_item(ResolverActionAttributes.NONE)
		ar_layersets_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_layersets_item)

		Dim ar_notifiers_item = New action_notifiers_item(ResolverActionAttributes.NONE)
		ar_notifiers_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_notifiers_item)

		Dim ar_pathitems_item = New action_pathitems_item(ResolverActionAttributes.NONE)
		ar_pathitems_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_pathitems_item)

		Dim ar_pathpoints_item = New action_pathpoints_item(ResolverActionAttributes.NONE)
		ar_pathpoints_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_pathpoints_item)

		Dim ar_subpathitems_item = New action_subpathitems_item(ResolverActionAttributes.NONE)
		ar_subpathitems_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_subpathitems_item)

		Dim ar_textfonts_item = New action_textfonts_item(ResolverActionAttributes.NONE)
		ar_textfonts_item.Add(New ElementResolverParameter("ItemKey", ObjectType.Id, False))
		Me._actions.Add(ar_textfonts_item)
	End Sub

	''' <summary>
	''' Short name of the resolver, kept separate from the namespaced TypeId below.
	''' </summary>
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Item"
		End Get
	End Property

	''' <summary>
	''' Comma-separated ids of the fourteen collection types this resolver works on. These are the
	''' same ids the nested CanHandle methods compare against the previous step's result.
	''' </summary>
	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopArtLayersType.Id + "," +
				PhotoshopChannelsType.Id + "," +
				PhotoshopColorSamplersType.Id + "," +
				PhotoshopCountItemsType.Id + "," +
				PhotoshopDocumentsType.Id + "," +
				PhotoshopHistoryStatesType.Id + "," +
				PhotoshopLayerCompsType.Id + "," +
				PhotoshopLayersType.Id + "," +
				PhotoshopLayerSetsType.Id + "," +
				PhotoshopNotifiersType.Id + "," +
				PhotoshopPathItemsType.Id + "," +
				PhotoshopPathPointsType.Id + "," +
				PhotoshopSubPathItemsType.Id + "," +
				PhotoshopTextFontsType.Id
		End Get
	End Property

	''' <summary>
	''' Comma-separated ids of the types an item lookup can produce, listed in the same order as
	''' SubjectTypeIds. The eighth entry is ObjectType.Id rather than a layer type because
	''' action_layers_item wraps its result with ObjectType, so the two must change together.
	''' </summary>
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopArtLayerType.Id + "," +
			  PhotoshopChannelType.Id + "," +
			  PhotoshopColorSamplerType.Id + "," +
			  PhotoshopCountItemType.Id + "," +
			  PhotoshopDocumentType.Id + "," +
			  PhotoshopHistoryStateType.Id + "," +
			  PhotoshopLayerCompType.Id + "," +
			  ObjectType.Id + "," +
			  PhotoshopLayerSetType.Id + "," +
			  PhotoshopNotifierType.Id + "," +
			  PhotoshopPathItemType.Id + "," +
			  PhotoshopPathPointType.Id + "," +
			  PhotoshopSubPathItemType.Id + "," +
			  PhotoshopTextFontType.Id
		End Get
	End Property

	''' <summary>
	''' Shared so the id can be read without an instance; TypeId returns this same value.
	''' </summary>
	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.item"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "item"
		End Get
	End Property

	''' <summary>
	''' Item lookup on an art layers collection. The base constructor receives the action name, the
	''' collection type as subject and the art layer type as result.
	''' </summary>
	Public Class action_artlayers_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("artlayers", attributes, PhotoshopArtLayersType.Id, PhotoshopArtLayerType.Id)
		End Sub

		''' <summary>
		''' Returns True only when the previous result's TypeId exactly equals the art layers
		''' collection id. Results of every other type, including the collections handled by the
		''' sibling actions, return False.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopArtLayersType.Id Then
				Return True
			End If

			Return False
		End Function

		''' <summary>
		''' Turns the ItemKey text into a lookup on the collection object held by the previous step.
		''' For example, a key that comes back from UndoubleQuotes as 2 passes IsNumeric, so Item is
		''' called with the Integer 2. A key such as Background fails IsNumeric and is passed as a
		''' String, which selects by name. This method does not repeat CanHandle's type check.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			' Obj is the collection object produced by the previous step; Item is called on it
			' with whichever argument type is chosen below.
			Dim objParent = accessor.prev.result.Obj

			' IsNumeric follows VB rules, so text like 2.5 or 1e3 counts as numeric. CInt then
			' rounds halves to the even integer (2.5 becomes 2, 3.5 becomes 4) and throws
			' OverflowException for values outside the Integer range, such as 1e20.
			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopArtLayerType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopArtLayerType.Result(item)
			End If

			' This line is reached only if Item and Result did not throw, so a failed lookup
			' leaves resolved unchanged. The wrapped item is both stored on the accessor and
			' returned.
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Same numeric-or-name lookup as the art layers action, applied to a channels collection and
	''' wrapped as a channel.
	''' </summary>
	Public Class action_channels_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("channels", attributes, PhotoshopChannelsType.Id, PhotoshopChannelType.Id)
		End Sub

		''' <summary>
		''' Matches only when the previous result is a channels collection.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopChannelsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopChannelType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopChannelType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a color samplers collection; the member is wrapped as a color sampler.
	''' </summary>
	Public Class action_colorsamplers_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("colorsamplers", attributes, PhotoshopColorSamplersType.Id, PhotoshopColorSamplerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopColorSamplersType.Id Then
				Return True
			End If

			Return False
		End Function

		''' <summary>
		''' The numeric and name branches differ only in the argument type passed to Item; both wrap
		''' the result the same way.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopColorSamplerType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopColorSamplerType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a count items collection; the member is wrapped as a count item.
	''' </summary>
	Public Class action_countitems_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("countitems", attributes, PhotoshopCountItemsType.Id, PhotoshopCountItemType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopCountItemsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopCountItemType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopCountItemType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a documents collection, selecting one document by position or by name.
	''' </summary>
	Public Class action_documents_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("documents", attributes, PhotoshopDocumentsType.Id, PhotoshopDocumentType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopDocumentsType.Id Then
				Return True
			End If

			Return False
		End Function

		''' <summary>
		''' A key such as 1 takes the numeric branch, while a quoted document name takes the String
		''' branch.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopDocumentType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopDocumentType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a history states collection; the member is wrapped as a history state.
	''' </summary>
	Public Class action_historystates_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("historystates", attributes, PhotoshopHistoryStatesType.Id, PhotoshopHistoryStateType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopHistoryStatesType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopHistoryStateType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopHistoryStateType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a layer comps collection; the member is wrapped as a layer comp.
	''' </summary>
	Public Class action_layercomps_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("layercomps", attributes, PhotoshopLayerCompsType.Id, PhotoshopLayerCompType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopLayerCompsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopLayerCompType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopLayerCompType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Unlike every other action here, the result type given to the base constructor is ObjectType.
	''' A layer therefore comes back as a generic object rather than as an art layer or layer set
	''' type.
	''' </summary>
	Public Class action_layers_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("layers", attributes, PhotoshopLayersType.Id, ObjectType.Id)
		End Sub

		''' <summary>
		''' Matches the layers collection id, which is distinct from both the art layers and the
		''' layer sets collection ids.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopLayersType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				' Both branches wrap with ObjectType.Result, consistent with the ObjectType.Id
				' declared as this action's result and listed eighth in ResultTypeIds.
				accessor.result = ObjectType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = ObjectType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a layer sets collection; the member is wrapped as a layer set.
	''' </summary>
	Public Class action_layersets_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("layersets", attributes, PhotoshopLayerSetsType.Id, PhotoshopLayerSetType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopLayerSetsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopLayerSetType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopLayerSetType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a notifiers collection; the member is wrapped as a notifier.
	''' </summary>
	Public Class action_notifiers_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("notifiers", attributes, PhotoshopNotifiersType.Id, PhotoshopNotifierType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopNotifiersType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopNotifierType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopNotifierType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a path items collection; the member is wrapped as a path item.
	''' </summary>
	Public Class action_pathitems_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("pathitems", attributes, PhotoshopPathItemsType.Id, PhotoshopPathItemType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopPathItemsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopPathItemType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopPathItemType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a path points collection; the member is wrapped as a path point.
	''' </summary>
	Public Class action_pathpoints_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("pathpoints", attributes, PhotoshopPathPointsType.Id, PhotoshopPathPointType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopPathPointsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopPathPointType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopPathPointType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a sub path items collection; the member is wrapped as a sub path item.
	''' </summary>
	Public Class action_subpathitems_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("subpathitems", attributes, PhotoshopSubPathItemsType.Id, PhotoshopSubPathItemType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopSubPathItemsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopSubPathItemType.Result(item)
			Else
				Dim item = objParent.Item(index)
				accessor.result = PhotoshopSubPathItemType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Lookup on a text fonts collection; the member is wrapped as a text font.
	''' </summary>
	Public Class action_textfonts_item
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("textfonts", attributes, PhotoshopTextFontsType.Id, PhotoshopTextFontType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopTextFontsType.Id Then
				Return True
			End If

			Return False
		End Function

		''' <summary>
		''' Like the other actions, a key that is numeric after UndoubleQuotes is converted with
		''' CInt, and any other text is passed to Item as a String.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim index = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim objParent = accessor.prev.result.Obj

			If IsNumeric(index) Then
				Dim item = objParent.Item(CInt(index))
				accessor.result = PhotoshopTextFontType.Result(item)
			Else
				Dim item = objParent.Item(index)
				' This is the last action that InitializeMetadata registers, and its result type
				' is the final id in ResultTypeIds.
				accessor.result = PhotoshopTextFontType.Result(item)
			End If

			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

End Class
