' Exports to MEF an IElementResolver that, for a PhotoshopType subject accessed without
' parameters, yields a Result tagged PhotoshopPsElementPlacementType.Id. The flow matches the
' sibling type resolvers: InitializeMetadata registers one action_noparam in _actions, CanHandle
' accepts only when Has0Params is set, and Execute hands the result to the accessor.
Imports cyrevan
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PsElementPlacementResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim action = New action_noparam(0)
		_actions.Add(action)
	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsElementPlacement"
		End Get
	End Property


	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsElementPlacementType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pselementplacement"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "pselementplacement"
		End Get
	End Property


	Public Class action_noparam
		Inherits ElementResolverAction
		''' <summary>
		''' Passes the subject type id before the result type id, the same pair that SubjectTypeIds
		''' and ResultTypeIds report for the resolver.
		''' </summary>
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsElementPlacementType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params = True Then
				' Return True means this action wants to handle this request.
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' A new Result is made on each call, and only its TypeId is filled in, so it carries
			' no value.
			Dim result As New Result
			result.TypeId = PhotoshopPsElementPlacementType.Id
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
