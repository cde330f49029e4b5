' Exports to MEF a resolver that yields the fixed integer 1 for a zero-parameter access on a
' PhotoshopPsEditLogItemsTypeType subject. InitializeMetadata adds a single action_noparam, with
' attribute value 128, to the inherited _actions list. CanHandle gates on Has0Params, and Execute
' writes IntegerType.Result(1) to accessor.result, marks it resolved and returns it. The Id
' extends PsEditLogItemsTypeResolver's Id.
Imports cyrevan
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psSessionOnlyResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim action = New action_noparam(128)
		_actions.Add(action)
	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psSessionOnly"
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
			Return "photoshop.pseditlogitemstype.pssessiononly"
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
			MyBase.New("noparam", attributes, PhotoshopPsEditLogItemsTypeType.Id, IntegerType.Id)
		End Sub
		''' <summary>
		''' Any request with parameters is declined.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params = True Then
				' Return True means this action wants to handle this request.
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' 1 is the lowest of the three values on this subject type, alongside 2 in
			' psConciseResolver and 3 in psDetailedResolver.
			Dim result As Result = IntegerType.Result(1)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
