' Maps the parameterless member psArcLower of a PhotoshopPsWarpStyleType subject to the integer
' constant 3. The class is exported through MEF as an IElementResolver, and InitializeMetadata
' adds a single nested action. That action's CanHandle accepts only zero-parameter calls, and
' Execute stores the constant on the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class psArcLowerResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Strict)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psArcLower"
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
	''' The shared key is also returned by TypeId, so the static and instance identifiers stay
	''' equal.
	''' </summary>
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pswarpstyle.psarclower"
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

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' IntegerType.Result(3) wraps the constant. It is written to accessor.result and
			' resolved is set to True before the same object is returned, so the caller sees 3
			' either way. The value 3 is also produced by psThreeResolver, under
			' PhotoshopPsUrgencyType.
			Dim result As Result = IntegerType.Result(3)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
