' Maps psFishEye, a parameterless member of a PhotoshopPsWarpStyleType subject, to the integer 13.
' InitializeMetadata registers a single action with the Strict attribute. CanHandle accepts only
' calls without parameters, and Execute records the integer on the accessor and returns it.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(IElementResolver))> _
Public Class psFishEyeResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Strict)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psFishEye"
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
	''' This is the static key. TypeId returns it, so the two never differ.
	''' </summary>
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pswarpstyle.psfisheye"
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
		''' Calls with any parameter fall through to False, leaving them for other actions or
		''' resolvers.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' IntegerType.Result(13) builds the result. Assigning it to accessor.result and
			' setting resolved means the caller can read 13 from the accessor as well as from the
			' return value.
			Dim result As Result = IntegerType.Result(13)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
