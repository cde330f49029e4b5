' Reads the Magnification setting of a presentation-options object and returns it under its own
' magnification type id. The resolver is exported through MEF and registers one action. That
' action matches when the previous result carries the presentation-options id. It reads the member
' by late binding, wraps it with PhotoshopPsMagnificationTypeType.Result, stores the wrapped value
' and marks the accessor resolved. Its subject is the same as the Loop resolver's, but the result
' type differs.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class MagnificationResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_presentationoptions_magnification As action_presentationoptions_magnification = Nothing

		'PresentationOptions.Magnification
		action_presentationoptions_magnification = New action_presentationoptions_magnification(0)
		Me._actions.add(action_presentationoptions_magnification)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Magnification"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPresentationOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			' The result id is a dedicated type rather than a plain integer, and the action's
			' constructor and Execute use the same type.
			Return PhotoshopPsMagnificationTypeType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.magnification"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "magnification"
	    End Get
	End Property


	Public Class action_presentationoptions_magnification
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("presentationoptions", attributes, PhotoshopPresentationOptionsType.Id, PhotoshopPsMagnificationTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopPresentationOptionsType.Id Then
				Return True
			Else
				Return False
			End If
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim value As Object = obj.Magnification
			' The wrapper comes from PhotoshopPsMagnificationTypeType, so the result's type id
			' agrees with ResultTypeIds.
			accessor.result = PhotoshopPsMagnificationTypeType.Result(value)
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopPresentationOptionsType Magnification
