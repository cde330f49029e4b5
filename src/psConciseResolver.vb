' Exports to MEF a resolver that returns the fixed integer 2 for a zero-parameter access on a
' PhotoshopPsEditLogItemsTypeType subject. InitializeMetadata registers a single action_noparam
' built with attribute value 128. Its CanHandle accepts only when Has0Params is set, and Execute
' stores the integer Result on the accessor and marks it resolved. The Id extends
' PsEditLogItemsTypeResolver's Id.
Imports cyrevan
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psConciseResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim action = New action_noparam(128)
		_actions.Add(action)
	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psConcise"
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
			Return "photoshop.pseditlogitemstype.psconcise"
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
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params = True Then
				' Return True means this action wants to handle this request.
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' On this subject type the three values are 2 here, 3 in psDetailedResolver and 1 in
			' psSessionOnlyResolver, so each is distinct. psRGBResolver also returns 2, but on a
			' different subject.
			Dim result As Result = IntegerType.Result(2)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
