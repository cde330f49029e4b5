' Reads the NumberOfHistoryStates value from a preferences object and returns it as an Integer
' script result. The class is a MEF-exported IElementResolver whose InitializeMetadata adds one
' nested action. That action's CanHandle accepts only a predecessor of PhotoshopPreferencesType.
' Its Execute pulls the value from the predecessor's underlying object.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class NumberOfHistoryStatesResolver
	Inherits AbstractPhotoshopResolver

	Class action_preferences_numberofhistorystates
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The subject and result type IDs passed to the base constructor mirror the check in
			' CanHandle and the IntegerType wrapping in Execute. Changing one without the others
			' would advertise a type the action does not accept or produce.
			MyBase.New("preferences", attributes, PhotoshopPreferencesType.Id, IntegerType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			'accessor.prev.result.ResultTypeID must be PhotoshopPreferencesType.Id
			If accessor.prev.result.TypeId = PhotoshopPreferencesType.Id Then
				Return True
			End If
			Return False
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			' This is a late-bound read on an Object. The raw value is passed unchanged to
			' IntegerType.Result, which builds the wrapped Integer result stored on the accessor.
			Dim result As Object = obj.NumberOfHistoryStates
			accessor.result = IntegerType.Result(result)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		Dim accessor As action_preferences_numberofhistorystates = New action_preferences_numberofhistorystates(ResolverActionAttributes.None)
		_actions.Add(accessor)
	End Sub
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "NumberOfHistoryStates"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPreferencesType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.numberofhistorystates"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
           Get
               Return Id
           End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "numberofhistorystates"
		End Get
	End Property
End Class
