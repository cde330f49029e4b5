' Registers a read-only "Quality" element that reads the Quality property of save-for-web export
' options or JPEG save options. InitializeMetadata adds one parameterless action per subject type.
' CanHandle selects the action by the preceding result's type id. Execute then reads the property
' late-bound and wraps it as an IntegerType result. The two nested actions differ only in the
' subject type they accept.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class QualityResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' Both actions are created with attributes 0 and no parameters, since the element only
		' reads a value.
		Dim action_exportoptionssaveforweb_quality As New action_exportoptionssaveforweb_quality(0)
		_actions.Add(action_exportoptionssaveforweb_quality)
		Dim action_jpegsaveoptions_quality As New action_jpegsaveoptions_quality(0)
		_actions.Add(action_jpegsaveoptions_quality)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Quality"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			' The comma-joined ids list the two subject kinds, one per registered action.
			Return PhotoshopExportOptionsSaveForWebType.Id + "," + PhotoshopJPEGSaveOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			' Unlike the Put resolvers, this element declares an integer result, and Execute does
			' produce one.
			Return IntegerType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.quality"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return QualityResolver.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "quality"
		End Get
	End Property

	Public Class action_exportoptionssaveforweb_quality
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only export-options-for-web subjects are accepted; JPEG options go to
			' action_jpegsaveoptions_quality.
			If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim subject As Object = accessor.prev.result.Obj
			' The property read is late-bound because subject is Object, so ret is untyped until
			' IntegerType.Result wraps it.
			Dim ret = subject.Quality
			' A new integer result replaces the subject result, so the element yields the quality
			' value rather than the options object.
			accessor.result = IntegerType.Result(ret)
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class

	Public Class action_jpegsaveoptions_quality
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("jpegsaveoptions", attributes, PhotoshopJPEGSaveOptionsType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only JPEG save-options subjects are accepted; this mirrors the save-for-web action.
			If accessor.prev.result.TypeId = PhotoshopJPEGSaveOptionsType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim subject As Object = accessor.prev.result.Obj
			Dim ret = subject.Quality
			' The value is wrapped the same way as in the save-for-web action, so both subject
			' kinds yield an IntegerType result.
			accessor.result = IntegerType.Result(ret)
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class

End Class
