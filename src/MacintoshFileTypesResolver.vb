' Reads the MacintoshFileTypes member of the application object and returns it untyped. The
' resolver is exported through MEF and registers one action. When the accessor's previous result
' carries the application type id, that action reads the member from the wrapped object. It wraps
' the member with ObjectType.Result instead of a specific scalar type, stores it on the accessor
' and marks it resolved. ResultTypeIds reports ObjectType to match.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class MacintoshFileTypesResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_application_macintoshfiletypes As action_application_macintoshfiletypes = Nothing

		'Application.MacintoshFileTypes
		action_application_macintoshfiletypes = New action_application_macintoshfiletypes(0)
		Me._actions.add(action_application_macintoshfiletypes)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "MacintoshFileTypes"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopApplicationType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return ObjectType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.macintoshfiletypes"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "macintoshfiletypes"
	    End Get
	End Property


	Public Class action_application_macintoshfiletypes
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' ObjectType.Id as the result id means callers receive a generic object result, not a
			' string, number or Boolean.
			MyBase.New("application", attributes, PhotoshopApplicationType.Id, ObjectType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
				Return True
			Else
				Return False
			End If
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim value As Object = obj.MacintoshFileTypes
			' The value is passed through without conversion, so whatever the late-bound member
			' returns is what ObjectType.Result wraps.
			accessor.result = ObjectType.Result(value)
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopApplicationType MacintoshFileTypes
