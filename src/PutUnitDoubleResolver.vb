' Registers a "PutUnitDouble" element for action-descriptor and action-list subjects. The
' descriptor action takes an integer Key, an integer UnitID and a double Value. The list action
' takes only UnitID and Value. InitializeMetadata creates both actions and their parameters in
' that order. CanHandle picks the action by the preceding result's type id. Execute parses the
' integers with Integer.Parse and the double under the invariant culture, then makes a late-bound
' PutUnitDouble call and returns the subject's own result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PutUnitDoubleResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' The order of Add calls maps Key, UnitID and Value to param1, param2 and param3. In
		' Execute the local names do not follow this order: valueName holds UnitID, and uiUnitName
		' holds the double Value.
		Dim action_actiondescriptor_putunitdouble As New action_actiondescriptor_putunitdouble(0)
		Dim parameter_actiondescriptor_putunitdouble_1 As New ElementResolverParameter("Key", IntegerType.Id, False)
		action_actiondescriptor_putunitdouble.Add(parameter_actiondescriptor_putunitdouble_1)
		Dim parameter_actiondescriptor_putunitdouble_2 As New ElementResolverParameter("UnitID", IntegerType.Id, False)
		action_actiondescriptor_putunitdouble.Add(parameter_actiondescriptor_putunitdouble_2)
		Dim parameter_actiondescriptor_putunitdouble_3 As New ElementResolverParameter("Value", DoubleType.Id, False)
		action_actiondescriptor_putunitdouble.Add(parameter_actiondescriptor_putunitdouble_3)
		_actions.Add(action_actiondescriptor_putunitdouble)
		' For lists there is no key, so UnitID becomes param1 and Value becomes param2.
		Dim action_actionlist_putunitdouble As New action_actionlist_putunitdouble(0)
		Dim parameter_actionlist_putunitdouble_1 As New ElementResolverParameter("UnitID", IntegerType.Id, False)
		action_actionlist_putunitdouble.Add(parameter_actionlist_putunitdouble_1)
		Dim parameter_actionlist_putunitdouble_2 As New ElementResolverParameter("Value", DoubleType.Id, False)
		action_actionlist_putunitdouble.Add(parameter_actionlist_putunitdouble_2)
		_actions.Add(action_actionlist_putunitdouble)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PutUnitDouble"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			' The comma-joined ids name both subject kinds handled by the two nested actions.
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
			Return "photoshop.putunitdouble"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return PutUnitDoubleResolver.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "putunitdouble"
		End Get
	End Property

	Public Class action_actiondescriptor_putunitdouble
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only a descriptor subject is accepted; list subjects go to
			' action_actionlist_putunitdouble.
			If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim desiredClassName As String
			Dim valueName As String
			Dim uiUnitName As String

			' Worked example: param1 "100", param2 "5" and param3 "1.5" lead to the call
			' PutUnitDouble(100, 5, 1.5). A non-integer key or unit throws FormatException before
			' the call.
			desiredClassName = ScriptUtils.UndoubleQuotes(accessor.param1)
			valueName = ScriptUtils.UndoubleQuotes(accessor.param2)
			uiUnitName = ScriptUtils.UndoubleQuotes(accessor.param3)
			Dim subject As Object = accessor.prev.result.Obj
			' Key and unit are parsed as Int32, and the value with Double.Parse under the
			' invariant culture, so "1.5" is read as 1.5 on every machine.
			subject.PutUnitDouble(Integer.Parse(desiredClassName), Integer.Parse(valueName), Double.Parse(uiUnitName, CultureInfo.InvariantCulture))

			' The descriptor result is returned unchanged rather than an EmptyType result.
			accessor.result = accessor.prev.result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

	Public Class action_actionlist_putunitdouble
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only a list subject is accepted here.
			If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim valueName As String
			Dim uiUnitName As String

			' valueName receives the UnitID and uiUnitName receives the double Value. For example,
			' "5" and "2.25" give PutUnitDouble(5, 2.25). Under the invariant culture, "2,25" is
			' read with a thousands separator and becomes 225.
			valueName = ScriptUtils.UndoubleQuotes(accessor.param1)
			uiUnitName = ScriptUtils.UndoubleQuotes(accessor.param2)
			Dim subject As Object = accessor.prev.result.Obj
			' This is a late-bound call to the two-argument list overload. The value is read
			' under the invariant culture here too.
			subject.PutUnitDouble(Integer.Parse(valueName), Double.Parse(uiUnitName, CultureInfo.InvariantCulture))

			' The list's own result is handed back, as in the descriptor form.
			accessor.result = accessor.prev.result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
