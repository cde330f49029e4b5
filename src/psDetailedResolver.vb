' Exports to MEF a resolver yielding the fixed integer 3 when a PhotoshopPsEditLogItemsTypeType
' subject is accessed with no parameters. InitializeMetadata adds its one action_noparam, made
' with attribute value 128, to _actions. CanHandle screens for Has0Params, and Execute builds
' IntegerType.Result(3), stores it in accessor.result and returns it. The Id nests under
' "photoshop.pseditlogitemstype".
Imports cyrevan
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psDetailedResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim action = New action_noparam(128)
		_actions.Add(action)
	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psDetailed"
		End Get
	End Property


	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsEditLogItemsTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pseditlogitemstype.psdetailed"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property


	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			' The subject and result ids here mirror SubjectTypeIds and ResultTypeIds, so the
			' action and its resolver describe the same mapping.
			MyBase.New("noparam", attributes, PhotoshopPsEditLogItemsTypeType.Id, IntegerType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params = True Then
				' Return True means this action wants to handle this request.
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' A new Result is made on each call, and nothing from scope or context is read.
			Dim result As Result = IntegerType.Result(3)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
