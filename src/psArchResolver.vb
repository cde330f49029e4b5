' Returns the fixed integer 5 for the parameterless member psArch of a PhotoshopPsWarpStyleType
' subject. InitializeMetadata adds one Strict action. Its CanHandle rejects any call with
' parameters, and its Execute writes the integer result onto the accessor and marks it resolved.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class psArchResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Strict)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psArch"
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
	''' TypeId exposes this same string, so lookups by either the static or the instance identifier
	''' agree.
	''' </summary>
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pswarpstyle.psarch"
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
		''' The method returns True only when accessor.Has0Params holds, so psArch written with
		''' arguments is not handled here.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The result is the constant 5, wrapped by IntegerType.Result. It is assigned to
			' accessor.result before resolved is set, and that same object is returned.
			Dim result As Result = IntegerType.Result(5)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
