' Maps a script call of Open on an application object to that object's late-bound Open method and
' returns the result as a PhotoshopDocumentType element. InitializeMetadata registers one action
' with three parameters in the order Document, As, AsSmartObject. Execute reads them by position
' as param1, param2 and param3. It chooses between a one-argument and a three-argument call
' depending on whether the script supplied exactly one parameter.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class OpenResolver
	Inherits AbstractPhotoshopResolver

	Class action_application_open
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("application", attributes, PhotoshopApplicationType.Id, PhotoshopDocumentType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			'accessor.prev.result.ResultTypeID must be PhotoshopApplicationType.Id
			If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
				Return True
			End If
			Return False
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim result As Object
			' With exactly one parameter, only Document is forwarded. Any other count takes the
			' Else branch, which reads all three parameters and makes the three-argument
			' late-bound call.
			If accessor.Has1Params Then
				Dim Document As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(accessor.param1)
				Dim obj As Object = accessor.prev.result.Obj
				result = obj.Open(Document)
			Else
				Dim Document As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(accessor.param1)
				' As is a Visual Basic keyword, so the local variable name is bracketed.
				Dim [As] As Object = accessor.param2
				' An As argument that is already a Result from an earlier element is unwrapped to
				' its AnyVal, so Open receives the underlying value. Any other value goes through
				' UndoubleQuotes, like the text parameters.
				If TypeOf [As] Is Result Then [As] = CType([As], Result).AnyVal Else [As] = cyrevan.script.common.ScriptUtils.UndoubleQuotes([As])
				Dim AsSmartObject As String = cyrevan.script.common.ScriptUtils.UndoubleQuotes(accessor.param3)
				Dim obj As Object = accessor.prev.result.Obj
				result = obj.Open(Document, [As], AsSmartObject)
			End If
			accessor.result = PhotoshopDocumentType.Result(result)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		Dim action_application_open As action_application_open = New action_application_open(ResolverActionAttributes.None)
		' The order of these Add calls fixes the param1, param2 and param3 positions that Execute
		' reads. Reordering them would feed Document into the wrong argument of Open.
		Dim param1 As ElementResolverParameter = New ElementResolverParameter("Document", StringType.Id, False)
		action_application_open.Add(param1)
		Dim param2 As ElementResolverParameter = New ElementResolverParameter("As", ObjectType.Id, False)
		action_application_open.Add(param2)
		Dim param3 As ElementResolverParameter = New ElementResolverParameter("AsSmartObject", ObjectType.Id, False)
		action_application_open.Add(param3)
		_actions.Add(action_application_open)
	End Sub
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Open"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopApplicationType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopDocumentType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.open"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
           Get
               Return Id
           End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "open"
		End Get
	End Property
End Class
