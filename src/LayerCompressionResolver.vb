' Exposes the LayerCompression value of a TIFF save-options object as a script step. The class is
' exported through MEF under the IElementResolver contract so a composition container can find it.
' InitializeMetadata adds one action to the inherited _actions list. That action's CanHandle
' accepts a previous step whose result has the TIFF save-options type id. Its Execute reads
' LayerCompression from the wrapped object, wraps it as the layer-compression type and marks the
' accessor resolved. The properties below repeat the action's subject and result ids, so the two
' must be kept in step.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class LayerCompressionResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Protected Overrides Sub InitializeMetadata()
		'CCC-GENERATED:resolver_actions=true
		'DO NOT MODIFY ANYTHING IN THIS BLOCK OR BELOW BECAUSE CODE IS AUTO-GENERATED BASED ON ElementSpec TABLE
        'CCC-GENERATED action constructors/initializers
		Dim action_tiffsaveoptions_layercompression As New action_tiffsaveoptions_layercompression(0)
		_actions.Add(action_tiffsaveoptions_layercompression)

		'CCC-GENERATED-END:resolver_actions

	End Sub
	Public Class action_tiffsaveoptions_layercompression
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, PhotoshopPsLayerCompressionTypeType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Only the type of the previous step's result is checked. Parameters play no part,
			' here or in Execute.
			If accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			Dim res = subject.LayerCompression
			' The raw value goes unchanged to the layer-compression type's Result, and that
			' wrapped value becomes the step's result.
			accessor.result = PhotoshopPsLayerCompressionTypeType.Result(res)
			' Execute both stores the result on the accessor and returns it, so the stored and
			' returned values are always the same object.
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class '#END GENERATED CODE

#End Region 'Actions
	Public Overrides ReadOnly Property Name As String
		Get
			Return "LayerCompression"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Must match the subject id passed to the action constructor above.
			Return PhotoshopTiffSaveOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsLayerCompressionTypeType.Id
		End Get
	End Property
	'CCC-GENERATED:Id=true:Prop
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.layercompression"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			' Returns the shared Id, so the instance and static identifiers cannot drift apart.
			Return LayerCompressionResolver.Id
		End Get
	End Property
	'CCC-GENERATED-END:Id

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "layercompression"
		End Get
	End Property

End Class
