' Resolves the parameterless element PsUrgency on a PhotoshopType subject into a Result tagged
' with PhotoshopPsUrgencyType.Id. InitializeMetadata registers one nested action. Its CanHandle
' admits only calls with no parameters, and its Execute builds the result and records it on the
' accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class PsUrgencyResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		' This action is registered with ResolverActionAttributes.None. The constant resolvers in
		' this document pass Strict instead.
		Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsUrgency"
		End Get
	End Property
	
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsUrgencyType.Id
		End Get
	End Property
	
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property
	
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psurgency"
		End Get
	End Property
	
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property
	
	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "psurgency"
		End Get
	End Property

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' The subject and result type ids here repeat SubjectTypeIds and ResultTypeIds above,
			' so changing one side without the other would make the action and its resolver
			' disagree.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsUrgencyType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim result As New Result
			' The Result holds only a type id and no value. The same id is the SubjectTypeIds of
			' psTwoResolver, psThreeResolver, psSixResolver and psSevenResolver.
			result.TypeId = PhotoshopPsUrgencyType.Id
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
