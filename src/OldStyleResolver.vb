' Exposes the OldStyle setting of a text item object as a Boolean script element. The resolver is
' exported through MEF as an IElementResolver, and InitializeMetadata fills its inherited _actions
' list with one nested action. That action matches when the preceding element's result carries
' PhotoshopTextItemType.Id. Its Execute reads OldStyle from the wrapped object and then marks the
' accessor resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class OldStyleResolver
	Inherits AbstractPhotoshopResolver

	Class action_textitem_oldstyle
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, BooleanType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			'accessor.prev.result.ResultTypeID must be PhotoshopTextItemType.Id
			If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
				Return True
			End If
			Return False
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			' The value is read late-bound from whatever object the predecessor wrapped.
			' CanHandle's TypeId check is what keeps an object of another type from reaching this
			' line.
			Dim result As Object = obj.OldStyle
			accessor.result = BooleanType.Result(result)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		Dim accessor As action_textitem_oldstyle = New action_textitem_oldstyle(ResolverActionAttributes.None)
		_actions.Add(accessor)
	End Sub
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "OldStyle"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopTextItemType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return BooleanType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.oldstyle"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
           Get
               Return Id
           End Get
	End Property

	''' <summary>
	''' The image key is the lowercase form of Name, the same pattern the other resolvers in this
	''' set follow.
	''' </summary>
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "oldstyle"
		End Get
	End Property
End Class
