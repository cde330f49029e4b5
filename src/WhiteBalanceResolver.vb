' Reads the WhiteBalance setting from Camera RAW open options and returns it wrapped in the
' Photoshop white balance type for the script engine. MEF finds the class through its
' IElementResolver export. InitializeMetadata registers its one action, which accepts only a
' previous result of the Camera RAW options type and then reads the property from that result's
' object.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class WhiteBalanceResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Public Class action_camerarawopenoptions_whitebalance
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, PhotoshopPsWhiteBalanceTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.WhiteBalance

			' The value is wrapped in the white balance type rather than a number, matching the
			' result type id passed to the base constructor and returned by ResultTypeIds.
			accessor.result = PhotoshopPsWhiteBalanceTypeType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

#End Region

	Protected Overrides Sub InitializeMetadata()
		'Actions:
		Dim action_camerarawopenoptions_whitebalance As New action_camerarawopenoptions_whitebalance(Nothing)
		_actions.Add(action_camerarawopenoptions_whitebalance)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "WhiteBalance"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopCameraRAWOpenOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsWhiteBalanceTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' TypeId returns this too, so this shared value is the resolver's identity both with
			' and without an instance.
			Return "photoshop.whitebalance"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "whitebalance"
		End Get
	End Property
End Class
