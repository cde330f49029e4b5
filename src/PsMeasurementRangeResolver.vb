' Resolves the name PsMeasurementRange on a PhotoshopType subject to a value typed
' PhotoshopPsMeasurementRangeType, the subject type used by psActiveMeasurements and
' psAllMeasurements. InitializeMetadata registers one nested action; CanHandle decides whether it
' applies and Execute writes its result into the accessor.
Imports cyrevan.script.common

Imports System.ComponentModel.Composition

''' <summary>
''' Exported through MEF so a composition container can find it as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsMeasurementRangeResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		' Uses the None attribute, unlike the Static actions of the integer-constant resolvers.
		Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PsMeasurementRange"
		End Get
	End Property
		
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsMeasurementRangeType.Id
		End Get
	End Property
		
	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.psmeasurementrange"
		End Get
	End Property
	
	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property
	
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "psmeasurementrange"
		End Get
	End Property
	
	Public Class action_noparam
		Inherits ElementResolverAction
		
		Public Sub New(attributes As ResolverActionAttributes)
			' The subject and result ids here repeat SubjectTypeIds and ResultTypeIds, so both
			' places need editing if either type changes.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsMeasurementRangeType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Only an accessor with Has0Params set is accepted; all others return False.
			If accessor.Has0Params
				Return True
			End If
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' No value is set, only the result TypeId; the accessor receives the Result and the
			' resolved flag before that same object is returned.
			Dim actionResult As Result = New Result With {.TypeId = PhotoshopPsMeasurementRangeType.Id}
			accessor.result = actionResult
			accessor.resolved = True
			
			Return accessor.result
		End Function
	End Class
End Class
