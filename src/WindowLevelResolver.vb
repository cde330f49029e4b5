' Reads the WindowLevel setting from DICOM open options and returns it to the script engine as an
' integer. The class is exported to MEF as an IElementResolver. InitializeMetadata registers its
' single action, which accepts a previous result only when its type id is the DICOM options id,
' then reads the property from that result's object.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class WindowLevelResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Public Class action_dicomopenoptions_windowlevel
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			' This action shares its subject type with WindowWidthResolver's action. The two
			' differ only in the property read in Execute and in their names and ids.
			MyBase.New("dicomopenoptions", attributes, PhotoshopDICOMOpenOptionsType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopDICOMOpenOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.WindowLevel

			accessor.result = IntegerType.Result(value)
			' Marks the step done once the wrapped integer is stored in the accessor.
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

#End Region

	Protected Overrides Sub InitializeMetadata()
		'Actions:
		Dim action_dicomopenoptions_windowlevel As New action_dicomopenoptions_windowlevel(Nothing)
		_actions.Add(action_dicomopenoptions_windowlevel)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "WindowLevel"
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
			Return "photoshop.windowlevel"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "windowlevel"
		End Get
	End Property
End Class
