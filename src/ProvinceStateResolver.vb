' Exposes the state or province field of document info as a script element that yields a String.
' One action with no parameters is registered in InitializeMetadata. CanHandle accepts only a
' previous result with the document info type id. Execute reads ProvinceState from the wrapped
' object, converts it with CStr and stores it as a string result.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

' DocumentInfo.ProvinceState
' provincestate specifies the state or province name.
'
' ===========================================================================================================
'
' member of Type DocumentInfo
<Export(GetType(IElementResolver))>
Public Class ProvinceStateResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' The action takes no arguments, so the element is a plain property read on its subject.
		Dim a_documentinfo_provincestate As New action_documentinfo_provincestate(ResolverActionAttributes.None)
		_actions.Add(a_documentinfo_provincestate)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "ProvinceState"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopDocumentInfoType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return StringType.Id
		End Get
	End Property
	Public Overloads Shared ReadOnly Property Id As String
		Get
			Return "photoshop.provincestate"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "provincestate"
		End Get
	End Property


	Public Class action_documentinfo_provincestate
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Any result whose type id differs from the document info id is refused.
			If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim unosource = accessor.prev.result.Obj


			' Reads the field from the document info object wrapped in the previous result.
			Dim result = unosource.ProvinceState

			' CStr makes the value a String before StringType.Result wraps it, which matches the
			' declared StringType result id.
			accessor.result = StringType.Result(CStr(result))
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class


End Class
