' Registers a "RasterizeAllLayers" element on document subjects. Its single parameterless action
' checks that the preceding result is a document, calls RasterizeAllLayers late-bound, and returns
' an EmptyType result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class RasterizeAllLayersResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' The only action is created with attributes 0 and has no parameters.
		Dim action_document_rasterizealllayers As New action_document_rasterizealllayers(0)
		_actions.Add(action_document_rasterizealllayers)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "RasterizeAllLayers"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopDocumentType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return EmptyType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.rasterizealllayers"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return RasterizeAllLayersResolver.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "rasterizealllayers"
		End Get
	End Property

	Public Class action_document_rasterizealllayers
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only a document subject is accepted; any other type id returns False.
			If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim subject As Object = accessor.prev.result.Obj
			' This is a late-bound call with no arguments; any return value is discarded.
			subject.RasterizeAllLayers()

			' An empty result replaces the document result, matching the declared EmptyType result
			' type.
			accessor.result = EmptyType.Result()
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
