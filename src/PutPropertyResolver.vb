' Registers a "PutProperty" element through a MEF export as an IElementResolver. The element works
' on an action-reference subject and takes two integer parameters, DesiredClass and Value.
' InitializeMetadata builds the single nested action, gives it its parameter descriptors and
' stores it in _actions. At run time CanHandle checks that the preceding result is an action
' reference. Execute then parses both text arguments as integers and makes a late-bound
' PutProperty call on the wrapped object.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PutPropertyResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' The action is created with attributes 0. Parameters are added in order, so DesiredClass
		' arrives in Execute as param1 and Value as param2.
		Dim action_actionreference_putproperty As New action_actionreference_putproperty(0)
		Dim parameter_actionreference_putproperty_1 As New ElementResolverParameter("DesiredClass", IntegerType.Id, False)
		action_actionreference_putproperty.Add(parameter_actionreference_putproperty_1)
		Dim parameter_actionreference_putproperty_2 As New ElementResolverParameter("Value", IntegerType.Id, False)
		action_actionreference_putproperty.Add(parameter_actionreference_putproperty_2)
		_actions.Add(action_actionreference_putproperty)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PutProperty"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopActionReferenceType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return EmptyType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.putproperty"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return PutPropertyResolver.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "putproperty"
		End Get
	End Property

	Public Class action_actionreference_putproperty
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, EmptyType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only the type id of the preceding result is compared, so accessor.prev must already
			' carry a result when this runs. Any other subject type makes the method return False.
			If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim desiredClassName As String
			Dim valueName As String

			' Both arguments come in as text and go through UndoubleQuotes before parsing.
			' Integer.Parse then throws FormatException for text such as "abc" or "1.5", and
			' OverflowException past the Int32 range, before the subject is called.
			desiredClassName = ScriptUtils.UndoubleQuotes(accessor.param1)
			valueName = ScriptUtils.UndoubleQuotes(accessor.param2)
			Dim subject As Object = accessor.prev.result.Obj
			' The call is late-bound because subject is typed Object, so a missing or mismatched
			' PutProperty member only fails at run time.
			subject.PutProperty(Integer.Parse(desiredClassName), Integer.Parse(valueName))

			' The incoming action-reference result is handed back unchanged rather than an
			' EmptyType result, and the element is marked resolved.
			accessor.result = accessor.prev.result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
