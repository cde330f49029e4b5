' Exposes the preview setting shared by three save-options types (DCS 1, DCS 2 and EPS) as one
' script element that yields a preview-type value. InitializeMetadata registers three nested
' actions, one per subject type, and SubjectTypeIds lists all three ids. Each action's CanHandle
' accepts only its own exact type id, so the type of the previous result decides which one can
' run. Every Execute reads Preview from the wrapped object, wraps it with
' PhotoshopPsPreviewTypeType.Result, marks the accessor resolved and returns the result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

' DCS1_SaveOptions.Preview
' Preview specifies the generation of DCS preview.
'
' ===========================================================================================================
'
' member of Type DCS1_SaveOptions
' ===========================================================================================================
'
' member of Type DCS2_SaveOptions
' ===========================================================================================================
'
' member of Type EPSSaveOptions
<Export(GetType(IElementResolver))>
Public Class PreviewResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' Each of the three actions is built the same way with no parameters; adding another
		' subject type means adding its action here and its id to SubjectTypeIds.
		Dim a_dcs1_saveoptions_preview As New action_dcs1_saveoptions_preview(ResolverActionAttributes.None)
		_actions.Add(a_dcs1_saveoptions_preview)

		Dim a_dcs2_saveoptions_preview As New action_dcs2_saveoptions_preview(ResolverActionAttributes.None)
		_actions.Add(a_dcs2_saveoptions_preview)

		Dim a_epssaveoptions_preview As New action_epssaveoptions_preview(ResolverActionAttributes.None)
		_actions.Add(a_epssaveoptions_preview)

	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "Preview"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The subject ids are joined with commas into a single string, for example the DCS 1,
			' DCS 2 and EPS ids in that order.
			Return PhotoshopDCS1_SaveOptionsType.Id + "," +
				PhotoshopDCS2_SaveOptionsType.Id + "," +
				PhotoshopEPSSaveOptionsType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsPreviewTypeType.Id
		End Get
	End Property
	Public Overloads Shared ReadOnly Property Id As String
		Get
			Return "photoshop.preview"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "preview"
		End Get
	End Property


	Public Class action_dcs1_saveoptions_preview
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The first constructor argument names the subject this action serves, and the last
			' two give its subject and result type ids.
			MyBase.New("dcs1_saveoptions", attributes, PhotoshopDCS1_SaveOptionsType.Id, PhotoshopPsPreviewTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' For instance, a result from DCS 2 save options fails this check and passes only the
			' check in action_dcs2_saveoptions_preview.
			If accessor.prev.result.TypeId = PhotoshopDCS1_SaveOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim unosource = accessor.prev.result.Obj


			Dim result = unosource.Preview

			' The value is passed to PhotoshopPsPreviewTypeType.Result without conversion, unlike
			' the string resolvers that apply CStr first.
			accessor.result = PhotoshopPsPreviewTypeType.Result(result)
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class

	Public Class action_dcs2_saveoptions_preview
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("dcs2_saveoptions", attributes, PhotoshopDCS2_SaveOptionsType.Id, PhotoshopPsPreviewTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Accepts only results whose type id is exactly the DCS 2 save options id.
			If accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim unosource = accessor.prev.result.Obj


			' Reads the same Preview member as the other two actions; only the accepted subject
			' type differs.
			Dim result = unosource.Preview

			accessor.result = PhotoshopPsPreviewTypeType.Result(result)
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class

	Public Class action_epssaveoptions_preview
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("epssaveoptions", attributes, PhotoshopEPSSaveOptionsType.Id, PhotoshopPsPreviewTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Accepts only results whose type id is exactly the EPS save options id.
			If accessor.prev.result.TypeId = PhotoshopEPSSaveOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim unosource = accessor.prev.result.Obj


			Dim result = unosource.Preview

			' Wraps the value with the same preview-type result used by the DCS actions, so all
			' three paths produce one result type.
			accessor.result = PhotoshopPsPreviewTypeType.Result(result)
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class


End Class
