' Lets a script purge one of the application's caches and then continue with the same application.
' InitializeMetadata declares one Target parameter typed as the purge-target enumeration.
' CanHandle admits only a previous result with the application type id. Execute parses the target
' as an integer, calls Purge on the wrapped application, and passes the application result through
' as its own.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

' Application.Purge
' Empties the History, Clipboard, or Undo caches.
'   Parameters
'       Target - Type: PsPurgeTarget
'           The image cache to purge.
'   Returns
'       Subject
' ===========================================================================================================
'
' member of Type Application
<Export(GetType(IElementResolver))>
Public Class PurgeResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim a_application_purge As New action_application_purge(ResolverActionAttributes.None)

		' The parameter's type id is the purge-target type, but Execute receives it as text and
		' parses it as a number.
		Dim parameter_Target As New ElementResolverParameter("Target", PhotoshopPsPurgeTargetType.Id, False)
		a_application_purge.Add(parameter_Target)

		_actions.Add(a_application_purge)

	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "Purge"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopApplicationType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' SubjectType.Id as the result type matches Execute, which hands back the subject it
			' was given.
			Return SubjectType.Id
		End Get
	End Property
	Public Overloads Shared ReadOnly Property Id As String
		Get
			Return "photoshop.purge"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "purge"
		End Get
	End Property


	Public Class action_application_purge
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("application", attributes, PhotoshopApplicationType.Id, SubjectType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			' CStr and UndoubleQuotes turn the argument into plain text before it is parsed.
			Dim Target = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))

			Dim unosource = accessor.prev.result.Obj


			' Int32.Parse turns text such as "1" into 1; text that is not a number throws
			' FormatException, and an out-of-range value throws OverflowException, in both cases
			' before Purge is called.
			unosource.Purge(Int32.Parse(Target))

			' Reusing the previous result means a following element works on the same application
			' object.
			accessor.result = accessor.prev.result
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class


End Class
