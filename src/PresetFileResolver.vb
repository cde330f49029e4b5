' Exposes the presets-file setting of PDF save options as a script element that yields a String.
' InitializeMetadata registers a single action with no parameters. When the previous element's
' result has the PDF save options type id, CanHandle accepts it. Execute then reads PresetFile
' from that result's wrapped object and wraps it as a string result on the accessor.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

' PDFSaveOptions.PresetFile
' presetfile specifies the PDF presets file to be used for picking the settings for the color transformation.
'
' ===========================================================================================================
'
' member of Type PDFSaveOptions
<Export(GetType(IElementResolver))>
Public Class PresetFileResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' No ElementResolverParameter is added, so this element takes no arguments and Execute
		' uses only the previous result.
		Dim a_pdfsaveoptions_presetfile As New action_pdfsaveoptions_presetfile(ResolverActionAttributes.None)
		_actions.Add(a_pdfsaveoptions_presetfile)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PresetFile"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPDFSaveOptionsType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return StringType.Id
		End Get
	End Property
	Public Overloads Shared ReadOnly Property Id As String
		Get
			Return "photoshop.presetfile"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "presetfile"
		End Get
	End Property


	Public Class action_pdfsaveoptions_presetfile
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, StringType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only an exact type id match qualifies; results of every other type are left for
			' other resolvers.
			If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim unosource = accessor.prev.result.Obj


			' The property is read from whatever object the previous element wrapped, after
			' CanHandle has checked its type id.
			Dim result = unosource.PresetFile

			' CStr turns the property value into a String before it is wrapped, which matches the
			' StringType result id this resolver declares.
			accessor.result = StringType.Result(CStr(result))
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class


End Class
