' Surfaces the NumericLinks flag of a gallery-images options object as a Boolean script result.
' The MEF-exported resolver registers one nested action during InitializeMetadata. That action
' claims an element only when the preceding element resolved to PhotoshopGalleryImagesOptionsType.
' Its Execute reads the flag from the preceding object and wraps it with BooleanType.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class NumericLinksResolver
	Inherits AbstractPhotoshopResolver

	Class action_galleryimagesoptions_numericlinks
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("galleryimagesoptions", attributes, PhotoshopGalleryImagesOptionsType.Id, BooleanType.Id)
		End Sub
		''' <summary>
		''' Only the predecessor's result TypeId is examined. The resolver, scope and context
		''' arguments are part of the override signature but are not used, so matching depends
		''' solely on what the prior element produced.
		''' </summary>
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			'accessor.prev.result.ResultTypeID must be PhotoshopGalleryImagesOptionsType.Id
			If accessor.prev.result.TypeId = PhotoshopGalleryImagesOptionsType.Id Then
				Return True
			End If
			Return False
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim result As Object = obj.NumericLinks
			accessor.result = BooleanType.Result(result)
			' Execute returns the same object it stores in accessor.result, so a caller can use
			' either the return value or the accessor.
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		Dim accessor As action_galleryimagesoptions_numericlinks = New action_galleryimagesoptions_numericlinks(ResolverActionAttributes.None)
		_actions.Add(accessor)
	End Sub
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "NumericLinks"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopGalleryImagesOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.numericlinks"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
           Get
               Return Id
           End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "numericlinks"
		End Get
	End Property
End Class
