' Registers a "PutString" element for action-descriptor and action-list subjects, each handled by
' its own nested action. InitializeMetadata adds the descriptor action first, with an integer Key
' and a string Value, and then the list action, which takes only a string Value. Each CanHandle
' accepts only its own subject type id. Execute unquotes the text arguments, parses only the key,
' and makes a late-bound PutString call on the wrapped object.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PutStringResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' The order of Add calls sets the slots: Key becomes param1 and Value becomes param2 for
		' descriptors, and Value becomes param1 for lists.
		Dim action_actiondescriptor_putstring As New action_actiondescriptor_putstring(0)
		Dim parameter_actiondescriptor_putstring_1 As New ElementResolverParameter("Key", IntegerType.Id, False)
		action_actiondescriptor_putstring.Add(parameter_actiondescriptor_putstring_1)
		Dim parameter_actiondescriptor_putstring_2 As New ElementResolverParameter("Value", StringType.Id, False)
		action_actiondescriptor_putstring.Add(parameter_actiondescriptor_putstring_2)
		_actions.Add(action_actiondescriptor_putstring)
		Dim action_actionlist_putstring As New action_actionlist_putstring(0)
		Dim parameter_actionlist_putstring_1 As New ElementResolverParameter("Value", StringType.Id, False)
		action_actionlist_putstring.Add(parameter_actionlist_putstring_1)
		_actions.Add(action_actionlist_putstring)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PutString"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			' The comma-joined ids list both subject kinds served by the two nested actions.
			Return PhotoshopActionDescriptorType.Id + "," + PhotoshopActionListType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return EmptyType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.putstring"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return PutStringResolver.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "putstring"
		End Get
	End Property

	Public Class action_actiondescriptor_putstring
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim desiredClassName As String
			Dim valueName As String

			desiredClassName = ScriptUtils.UndoubleQuotes(accessor.param1)
			' The value stays a string after UndoubleQuotes and is never parsed. Only the key goes
			' through Integer.Parse, which throws on text like "abc".
			valueName = ScriptUtils.UndoubleQuotes(accessor.param2)
			Dim subject As Object = accessor.prev.result.Obj
			' This is a late-bound call with two arguments, key then value; a subject lacking this
			' overload fails only at run time.
			subject.PutString(Integer.Parse(desiredClassName), valueName)

			' Returns the incoming descriptor result unchanged, not an EmptyType result.
			accessor.result = accessor.prev.result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

	Public Class action_actionlist_putstring
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only a list subject is accepted here; descriptors go to the other action.
			If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim valueName As String

			' The list form has no key, so param1 holds the string value.
			valueName = ScriptUtils.UndoubleQuotes(accessor.param1)
			Dim subject As Object = accessor.prev.result.Obj
			' This is the one-argument PutString overload on the list, bound at run time.
			subject.PutString(valueName)

			' The list's own result is passed back, as in the descriptor form.
			accessor.result = accessor.prev.result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
