' Registers a "PutReference" element that serves two subject kinds, action descriptors and action
' lists, each through its own nested action. InitializeMetadata adds the descriptor action first,
' with an integer Key and an action-reference Value. It then adds the list action, which takes
' only a Value. SubjectTypeIds lists the same two type ids. Each action's CanHandle accepts only
' its own subject type id. Execute passes the reference value, unwrapped from a Result when
' needed, to a late-bound PutReference call on the subject.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PutReferenceResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' Parameter order fixes the argument slots: Key becomes param1 and Value becomes param2 in
		' the descriptor Execute. The list action's lone Value becomes param1.
		Dim action_actiondescriptor_putreference As New action_actiondescriptor_putreference(0)
		Dim parameter_actiondescriptor_putreference_1 As New ElementResolverParameter("Key", IntegerType.Id, False)
		action_actiondescriptor_putreference.Add(parameter_actiondescriptor_putreference_1)
		Dim parameter_actiondescriptor_putreference_2 As New ElementResolverParameter("Value", PhotoshopActionReferenceType.Id, False)
		action_actiondescriptor_putreference.Add(parameter_actiondescriptor_putreference_2)
		_actions.Add(action_actiondescriptor_putreference)
		Dim action_actionlist_putreference As New action_actionlist_putreference(0)
		Dim parameter_actionlist_putreference_1 As New ElementResolverParameter("Value", PhotoshopActionReferenceType.Id, False)
		action_actionlist_putreference.Add(parameter_actionlist_putreference_1)
		_actions.Add(action_actionlist_putreference)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PutReference"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			' The two subject type ids are joined with a comma, matching the two actions
			' registered in InitializeMetadata.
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
			Return "photoshop.putreference"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return PutReferenceResolver.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "putreference"
		End Get
	End Property

	Public Class action_actiondescriptor_putreference
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' This action accepts only a descriptor subject; a list subject is left to
			' action_actionlist_putreference.
			If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim desiredClassName As String
			Dim valueName As Object

			desiredClassName = ScriptUtils.UndoubleQuotes(accessor.param1)
			' The value is kept as Object and not unquoted. A Result is replaced by its AnyVal,
			' and any other object is passed on as it is.
			valueName = accessor.param2
			If TypeOf valueName Is Result Then
				valueName = DirectCast(valueName, Result).AnyVal
			End If

			Dim subject As Object = accessor.prev.result.Obj
			' Only the key is parsed, with Integer.Parse, so a non-integer key throws
			' FormatException before the late-bound call is made.
			subject.PutReference(Integer.Parse(desiredClassName), valueName)

			' Hands the descriptor result back unchanged instead of an EmptyType result.
			accessor.result = accessor.prev.result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

	Public Class action_actionlist_putreference
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' This action accepts only a list subject; a descriptor subject is left to the
			' descriptor action.
			If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim valueName As Object

			' A Result is unwrapped to its AnyVal, as in the descriptor form; plain text is
			' still unquoted.
			valueName = accessor.param1
			If TypeOf valueName Is Result Then valueName = DirectCast(valueName, Result).AnyVal Else valueName = ScriptUtils.UndoubleQuotes(valueName)
			Dim subject As Object = accessor.prev.result.Obj
			' The list form has no key and calls the one-argument PutReference overload, resolved
			' at run time.
			subject.PutReference(valueName)

			' Like the descriptor form, it returns the subject's own result.
			accessor.result = accessor.prev.result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
