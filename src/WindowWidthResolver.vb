' Reads the WindowWidth setting from DICOM open options and gives it to the script engine as an
' integer. The class is exported to MEF as an IElementResolver, and its action is registered in
' InitializeMetadata. The action's CanHandle tests the previous result's type id, and Execute then
' reads the property and stores the wrapped value on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class WindowWidthResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Public Class action_dicomopenoptions_windowwidth
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			MyBase.New("dicomopenoptions", attributes, PhotoshopDICOMOpenOptionsType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' This accepts the same subject type as WindowLevelResolver's action, so both return
			' True for one DICOM options result. The property name used in Execute is what
			' separates them.
			If accessor.prev.result.TypeId = PhotoshopDICOMOpenOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.WindowWidth

			accessor.result = IntegerType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

#End Region

	Protected Overrides Sub InitializeMetadata()
		'Actions:
		Dim action_dicomopenoptions_windowwidth As New action_dicomopenoptions_windowwidth(Nothing)
		_actions.Add(action_dicomopenoptions_windowwidth)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "WindowWidth"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopDICOMOpenOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' This id differs from the window level resolver's, even though the two have identical
			' subject and result types.
			Return "photoshop.windowwidth"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "windowwidth"
		End Get
	End Property
End Class
