' Reads WindowsFileTypes from the application object and returns it to the script engine as a
' generic object value. The class is exported to MEF as an IElementResolver. InitializeMetadata
' registers its single action, which checks that the previous result is of the application type
' and then reads the property from that result's object.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class WindowsFileTypesResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Public Class action_application_windowsfiletypes
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			MyBase.New("application", attributes, PhotoshopApplicationType.Id, ObjectType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.WindowsFileTypes

			' The value is wrapped with the generic ObjectType instead of a specific Photoshop
			' type, matching the result type id given to the base constructor and returned by
			' ResultTypeIds.
			accessor.result = ObjectType.Result(value)
			' Marks the step done after the wrapped value is stored.
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

#End Region

	Protected Overrides Sub InitializeMetadata()
		'Actions:
		Dim action_application_windowsfiletypes As New action_application_windowsfiletypes(Nothing)
		_actions.Add(action_application_windowsfiletypes)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "WindowsFileTypes"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopApplicationType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return ObjectType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.windowsfiletypes"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "windowsfiletypes"
		End Get
	End Property
End Class
