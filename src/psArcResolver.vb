' Gives the parameterless member psArc of a PhotoshopPsWarpStyleType value the fixed integer 2.
' One nested action is registered in InitializeMetadata. It claims a call only when the accessor
' has no parameters, then puts the integer result on the accessor and flags it resolved.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class psArcResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Strict)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psArc"
		End Get
	End Property
	
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property
	
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsWarpStyleType.Id
		End Get
	End Property
	
	''' <summary>
	''' This is the dotted key under the pswarpstyle group. TypeId returns it unchanged.
	''' </summary>
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pswarpstyle.psarc"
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
			MyBase.New("noparam", attributes, PhotoshopPsWarpStyleType.Id, IntegerType.Id)
		End Sub

		''' <summary>
		''' Any call with one or more parameters returns False here, so this resolver cannot take
		''' it.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The constant 2 is wrapped by IntegerType.Result and kept on accessor.result, which
			' is returned after resolved is set. psTwoResolver yields the same 2 but for
			' PhotoshopPsUrgencyType subjects.
			Dim result As Result = IntegerType.Result(2)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
