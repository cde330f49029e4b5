' Reads the MacintoshCompatible flag of a batch-options object and returns it as a Boolean. MEF
' exports the class as an IElementResolver, and InitializeMetadata adds one nested action to the
' inherited _actions list. That action accepts the accessor when the previous result's type id
' equals the batch-options id. It then reads the flag by late binding, wraps it with
' BooleanType.Result and leaves the wrapped value both on the accessor and as its return value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class MacintoshCompatibleResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_batchoptions_macintoshcompatible As action_batchoptions_macintoshcompatible = Nothing

		'BatchOptions.MacintoshCompatible
		action_batchoptions_macintoshcompatible = New action_batchoptions_macintoshcompatible(0)
		Me._actions.add(action_batchoptions_macintoshcompatible)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "MacintoshCompatible"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopBatchOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return BooleanType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.macintoshcompatible"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "macintoshcompatible"
	    End Get
	End Property


	Public Class action_batchoptions_macintoshcompatible
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, BooleanType.Id)
		End Sub

		''' <summary>
		''' The If/Else returns the result of the type id comparison, true only for the
		''' batch-options id.
		''' </summary>
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id Then
				Return True
			Else
				Return False
			End If
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			Dim value As Object = obj.MacintoshCompatible
			accessor.result = BooleanType.Result(value)
			' resolved is set only after result has been assigned. A throw in the two lines above
			' leaves the flag unchanged.
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopBatchOptionsType MacintoshCompatible
