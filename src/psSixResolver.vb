' Resolves the parameterless member psSix of a PhotoshopPsUrgencyType subject to the integer 6.
' InitializeMetadata adds one nested Strict action. It accepts only zero-parameter calls and
' records the integer result on the accessor before returning it.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class psSixResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Strict)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psSix"
		End Get
	End Property
	
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property
	
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsUrgencyType.Id
		End Get
	End Property
	
	''' <summary>
	''' This key sits under the psurgency prefix and is the value TypeId returns.
	''' </summary>
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psurgency.pssix"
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
			' The subject id here is PhotoshopPsUrgencyType.Id, and the result id is
			' IntegerType.Id. Both mirror the outer class's properties.
			MyBase.New("noparam", attributes, PhotoshopPsUrgencyType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The constant is 6, also used by psBulgeResolver for warp-style subjects. It is
			' written to accessor.result, resolved is set to True, and the result is returned.
			Dim result As Result = IntegerType.Result(6)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
