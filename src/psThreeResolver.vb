' Returns the fixed integer 3 for psThree, a no-argument member of PhotoshopPsUrgencyType. That
' type is the result of PsUrgencyResolver. One Strict action is registered in InitializeMetadata,
' and it handles only calls without parameters, storing the integer on the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class psThreeResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Strict)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psThree"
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
	''' TypeId returns this string, which names the member under the psurgency group.
	''' </summary>
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psurgency.psthree"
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
		''' The check looks only at Has0Params, so a psThree access with arguments is declined.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' IntegerType.Result(3) yields the same number as psArcLowerResolver, but for a
			' different subject type. It is kept on accessor.result, marked resolved, and
			' returned.
			Dim result As Result = IntegerType.Result(3)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
