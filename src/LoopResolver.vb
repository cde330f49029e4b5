' Reads the Loop flag of a presentation-options object and returns it as a Boolean. The
' MEF-exported resolver registers one action in InitializeMetadata. That action accepts an
' accessor whose previous result carries the presentation-options type id. It then reads the flag
' from the wrapped object, stores it as a Boolean result and marks the accessor resolved. Id,
' TypeId and ImageKeys all give lowercase forms of the same name, "photoshop.loop" and "loop".
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LoopResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_presentationoptions_loop As action_presentationoptions_loop = Nothing

		'PresentationOptions.Loop
		action_presentationoptions_loop = New action_presentationoptions_loop(0)
		Me._actions.add(action_presentationoptions_loop)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Loop"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPresentationOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return BooleanType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.loop"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "loop"
	    End Get
	End Property


	Public Class action_presentationoptions_loop
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The first argument is the lowercase subject name, and the third and fourth are the
			' subject and result type ids that CanHandle and Execute work with.
			MyBase.New("presentationoptions", attributes, PhotoshopPresentationOptionsType.Id, BooleanType.Id)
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
			' Loop is a Visual Basic keyword, so the brackets are needed to name the member. The
			' value goes to BooleanType.Result with no cast.
			Dim value As Object = obj.[Loop]
			accessor.result = BooleanType.Result(value)
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopPresentationOptionsType Loop
