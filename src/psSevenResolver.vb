' Gives the parameterless member psSeven of a PhotoshopPsUrgencyType value the integer 7. That
' subject type is what PsUrgencyResolver produces. InitializeMetadata adds one Strict action that
' accepts only zero-parameter calls and writes the integer onto the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class psSevenResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Strict)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psSeven"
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
	''' This key uses the psurgency prefix rather than pswarpstyle, which follows from the subject
	''' type. TypeId returns it.
	''' </summary>
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psurgency.psseven"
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
			' Unlike the warp-style resolvers, the subject id here is PhotoshopPsUrgencyType.Id,
			' matching SubjectTypeIds above.
			MyBase.New("noparam", attributes, PhotoshopPsUrgencyType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The constant is 7, the same value psShellLowerResolver returns for a
			' PhotoshopPsWarpStyleType subject. It is stored on accessor.result, resolved is set,
			' and it is returned.
			Dim result As Result = IntegerType.Result(7)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
