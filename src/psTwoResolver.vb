' Maps the parameterless member psTwo of a PhotoshopPsUrgencyType subject to the integer 2. The
' class is exported through MEF as an IElementResolver, and InitializeMetadata adds a single
' nested action. That action accepts only zero-parameter calls and writes the integer result onto
' the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class psTwoResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Strict)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psTwo"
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
	''' This static key is mirrored by TypeId and uses the psurgency prefix.
	''' </summary>
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psurgency.pstwo"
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
			MyBase.New("noparam", attributes, PhotoshopPsUrgencyType.Id, IntegerType.Id)
		End Sub

		''' <summary>
		''' Only an access without parameters returns True. Everything else returns False.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The constant 2 matches psArcResolver's value under a different subject type. It is
			' stored on accessor.result with resolved set to True, and that object is returned.
			Dim result As Result = IntegerType.Result(2)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
