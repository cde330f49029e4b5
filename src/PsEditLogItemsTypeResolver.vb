' Exports to MEF an IElementResolver whose one action maps a PhotoshopType subject, accessed with
' no parameters, to a Result tagged PhotoshopPsEditLogItemsTypeType.Id. InitializeMetadata fills
' the inherited _actions list, CanHandle gates on Has0Params, and Execute stores the result on the
' accessor. psConciseResolver, psDetailedResolver and psSessionOnlyResolver use this type id as
' their subject, and their Ids extend "photoshop.pseditlogitemstype".
Imports cyrevan
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PsEditLogItemsTypeResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim action = New action_noparam(0)
		_actions.Add(action)
	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsEditLogItemsType"
		End Get
	End Property


	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsEditLogItemsTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pseditlogitemstype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "pseditlogitemstype"
		End Get
	End Property


	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsEditLogItemsTypeType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params = True Then
				' Return True means this action wants to handle this request.
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Resolver, scope and context are unused. Each zero-parameter access gets a new Result
		''' holding only the type id, which is stored as accessor.result with resolved set before it
		''' is returned.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim result As New Result
			result.TypeId = PhotoshopPsEditLogItemsTypeType.Id
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
