' Reads the LuminanceSmoothing setting of a Camera Raw open-options object and returns it as an
' integer. The MEF-exported resolver registers exactly one action, whose constructor uses the same
' subject and result ids as the resolver's SubjectTypeIds and ResultTypeIds. The action accepts an
' accessor only when the previous result's type id is the Camera Raw open-options id. It then
' reads the member from the wrapped object, wraps it as an integer result, stores it and marks the
' accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LuminanceSmoothingResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_camerarawopenoptions_luminancesmoothing As action_camerarawopenoptions_luminancesmoothing = Nothing

		'CameraRAWOpenOptions.LuminanceSmoothing
		action_camerarawopenoptions_luminancesmoothing = New action_camerarawopenoptions_luminancesmoothing(0)
		' Registration order matters only when more actions are added. Here the list gains a
		' single entry.
		Me._actions.add(action_camerarawopenoptions_luminancesmoothing)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "LuminanceSmoothing"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopCameraRAWOpenOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.luminancesmoothing"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "luminancesmoothing"
	    End Get
	End Property


	Public Class action_camerarawopenoptions_luminancesmoothing
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("camerarawopenoptions", attributes, PhotoshopCameraRAWOpenOptionsType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopCameraRAWOpenOptionsType.Id Then
				Return True
			Else
				Return False
			End If
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			' This is a late-bound access on Object. If the wrapped object lacks the member, it
			' throws before the accessor is touched.
			Dim value As Object = obj.LuminanceSmoothing
			accessor.result = IntegerType.Result(value)
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopCameraRAWOpenOptionsType LuminanceSmoothing
