' Reads the WindowsCompatible flag from batch options and returns it to the script engine as a
' boolean. MEF discovers the class through its IElementResolver export. InitializeMetadata adds
' its one action, whose CanHandle must accept the previous result's batch options type before
' Execute reads the flag.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class WindowsCompatibleResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Public Class action_batchoptions_windowscompatible
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, BooleanType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			' The flag is read from the object carried by the previous step's result, the same
			' result whose type id CanHandle checked.
			Dim value as Object = subject.WindowsCompatible

			' BooleanType.Result wraps the value, and the accessor then holds that wrapper as the
			' step's result before being marked resolved.
			accessor.result = BooleanType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

#End Region

	Protected Overrides Sub InitializeMetadata()
		'Actions:
		Dim action_batchoptions_windowscompatible As New action_batchoptions_windowscompatible(Nothing)
		_actions.Add(action_batchoptions_windowscompatible)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "WindowsCompatible"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopBatchOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.windowscompatible"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "windowscompatible"
		End Get
	End Property
End Class
