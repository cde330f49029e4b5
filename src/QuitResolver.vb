' Registers a "Quit" element on application subjects. Its single parameterless action checks that
' the preceding result is an application, calls Quit late-bound, and returns an EmptyType result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class QuitResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' The only action is created with attributes 0 and takes no parameters.
		Dim action_application_quit As New action_application_quit(0)
		_actions.Add(action_application_quit)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Quit"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopApplicationType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return EmptyType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.quit"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return QuitResolver.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "quit"
		End Get
	End Property

	Public Class action_application_quit
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("application", attributes, PhotoshopApplicationType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only an application subject is accepted; any other type id returns False.
			If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim subject As Object = accessor.prev.result.Obj
			' The call is late-bound; its return value, if any, is ignored.
			subject.Quit()

			' An empty result replaces the application result, unlike the Put resolvers, which
			' hand their subject back.
			accessor.result = EmptyType.Result()
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
