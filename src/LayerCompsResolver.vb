' Gives a script access to a document's layer comps, either the whole collection or one comp
' picked by index or name. The class is exported through MEF as an IElementResolver. Its single
' action matches when the previous step produced a document. When the step carries one parameter,
' Execute strips the parameter's quotes and looks up a single comp; otherwise it wraps the
' collection. Because the result type depends on whether a parameter is present, both result ids
' are declared.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class LayerCompsResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Protected Overrides Sub InitializeMetadata()
		'CCC-GENERATED:resolver_actions=true
		'DO NOT MODIFY ANYTHING IN THIS BLOCK OR BELOW BECAUSE CODE IS AUTO-GENERATED BASED ON ElementSpec TABLE
        'CCC-GENERATED action constructors/initializers
		Dim action_document_layercomps As New action_document_layercomps(0)
		_actions.Add(action_document_layercomps)

		'CCC-GENERATED-END:resolver_actions

	End Sub
	Public Class action_document_layercomps
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The result ids are joined with commas: the collection type first and the single-comp
			' type second. Each matches one of the two branches in Execute.
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopLayerCompsType.Id & "," & PhotoshopLayerCompType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			Dim res = subject.LayerComps
			' With no parameter, the whole collection is wrapped instead.
			If accessor.Has1Params Then
				Dim v1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
				Dim item As Object = Nothing
				' A numeric string such as "3" is converted and used as a position. Anything else,
				' such as a quoted comp name, is looked up as a name key. A numeric text with a
				' fraction is rounded by the Integer conversion.
				If IsNumeric(v1) Then
					item = res.Item(CType(v1, Integer))
				Else
					item = res.Item(v1)
				End If
				' Whichever way the lookup was done, the item is wrapped as a single layer comp.
				accessor.result = PhotoshopLayerCompType.Result(item)
			Else
				accessor.result = PhotoshopLayerCompsType.Result(res)
			End If
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class '#END GENERATED CODE

#End Region 'Actions
	Public Overrides ReadOnly Property Name As String
		Get
			Return "LayerComps"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopDocumentType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' Same comma-joined list as the action constructor. Changing one without the other
			' lets the declared and produced types disagree.
			Return PhotoshopLayerCompsType.Id & "," & PhotoshopLayerCompType.Id
		End Get
	End Property
	'CCC-GENERATED:Id=true:Prop
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.layercomps"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return LayerCompsResolver.Id
		End Get
	End Property
	'CCC-GENERATED-END:Id

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "layercomps"
		End Get
	End Property

End Class
