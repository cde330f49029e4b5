' Lets a script add a Boolean to either an action descriptor or an action list. InitializeMetadata
' registers two actions: the descriptor one takes a Key and a Value, and the list one takes only a
' Value. Each CanHandle accepts only its own subject type id, so the type of the previous result
' selects the action. Each Execute parses its text arguments, calls PutBoolean on the wrapped
' object, and returns the previous result unchanged.
Imports System.ComponentModel.Composition

Imports cyrevan.script.common

' ActionDescriptor.PutBoolean
' Adds a boolean value to the variable.
'   Parameters
'       Key - Type: long
'           The key name; identifies the value set.
'       Value - Type: bool
'           The value.
'   Returns
'       void
' ===========================================================================================================
'
' member of Type ActionDescriptor
' ===========================================================================================================
'
' member of Type ActionList
<Export(GetType(IElementResolver))>
Public Class PutBooleanResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim a_actiondescriptor_putboolean As New action_actiondescriptor_putboolean(ResolverActionAttributes.None)

		' The descriptor action declares Key before Value, which makes Key param1 and Value param2
		' in Execute.
		Dim parameter_Key As New ElementResolverParameter("Key", IntegerType.Id, False)
		a_actiondescriptor_putboolean.Add(parameter_Key)
		Dim parameter_Value As New ElementResolverParameter("Value", BooleanType.Id, False)
		a_actiondescriptor_putboolean.Add(parameter_Value)

		_actions.Add(a_actiondescriptor_putboolean)

		Dim a_actionlist_putboolean As New action_actionlist_putboolean(ResolverActionAttributes.None)

		' The list action declares only Value, so in its Execute that value arrives in param1.
		Dim parameter_Value1 As New ElementResolverParameter("Value", BooleanType.Id, False)
		a_actionlist_putboolean.Add(parameter_Value1)

		_actions.Add(a_actionlist_putboolean)

	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PutBoolean"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Both subject ids are joined with a comma because one resolver serves both types.
			Return PhotoshopActionDescriptorType.Id + "," + PhotoshopActionListType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return EmptyType.Id
		End Get
	End Property
	Public Overloads Shared ReadOnly Property Id As String
		Get
			Return "photoshop.putboolean"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "putboolean"
		End Get
	End Property


	Public Class action_actiondescriptor_putboolean
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			' For example, Key "42" and Value "true" become PutBoolean(42, True).
			Dim Key = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
			Dim Value = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))

			Dim unosource = accessor.prev.result.Obj


			' Int32.Parse throws on a non-numeric key. Boolean.Parse accepts "True" or "False" in
			' any letter case and throws FormatException for others such as "1", so PutBoolean is
			' not reached.
			unosource.PutBoolean(Int32.Parse(Key), Boolean.Parse(Value))

			' The descriptor's own result is handed on, so later elements still see the same
			' descriptor.
			accessor.result = accessor.prev.result
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class

	Public Class action_actionlist_putboolean
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			' param1 here is the Value; lists take no key, so nothing is read from param2.
			Dim Value = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))

			Dim unosource = accessor.prev.result.Obj


			' Only the Boolean goes to the list's PutBoolean, and the same Boolean.Parse rules
			' apply.
			unosource.PutBoolean(Boolean.Parse(Value))

			' The list's result is passed through unchanged, as in the descriptor action.
			accessor.result = accessor.prev.result
			accessor.resolved = True

			Return accessor.result
		End Function

	End Class


End Class
