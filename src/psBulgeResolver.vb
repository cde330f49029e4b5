' Resolves the no-argument member psBulge of PhotoshopPsWarpStyleType to the integer 6. MEF
' exports the class as an IElementResolver. InitializeMetadata adds one nested action that accepts
' only zero-parameter calls and stores the constant result on the accessor.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class psBulgeResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Strict)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psBulge"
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
	''' This Id is shared with TypeId and names the member under the pswarpstyle prefix.
	''' </summary>
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pswarpstyle.psbulge"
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
			' The type ids passed to the base here must stay in step with SubjectTypeIds and
			' ResultTypeIds on the outer class.
			MyBase.New("noparam", attributes, PhotoshopPsWarpStyleType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The constant is 6, the same value psSixResolver yields for PhotoshopPsUrgencyType.
			' Here it is stored on accessor.result, resolved is set to True, and the stored object
			' is returned.
			Dim result As Result = IntegerType.Result(6)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
