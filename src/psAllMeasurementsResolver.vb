' Resolves psAllMeasurements on a PhotoshopPsMeasurementRangeType subject to the fixed integer 1.
' InitializeMetadata registers one Static action; CanHandle accepts an accessor flagged
' Has0Params, and Execute stores the constant on the accessor and returns it.
Imports cyrevan.script.common

Imports System.ComponentModel.Composition

''' <summary>
''' Exported through MEF so a composition container finds it as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psAllMeasurementsResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Static)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psAllMeasurements"
		End Get
	End Property
		
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			' ID here and Id in the action constructor are one member, because Visual Basic is
			' case-insensitive; both name IntegerType as the result.
			Return IntegerType.ID
		End Get
	End Property
		
	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsMeasurementRangeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.psmeasurementrange.psallmeasurements"
		End Get
	End Property
	
	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property
	
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			' Uses the "constant" image key shared by the fixed-integer resolvers.
			Return "constant"
		End Get
	End Property
	
	Public Class action_noparam
		Inherits ElementResolverAction
		
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopPsMeasurementRangeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Any accessor without Has0Params set returns False and is left to other actions.
			If accessor.Has0Params
				Return True
			End If
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The value 1 is fixed and ignores every parameter; the Result is put on the accessor
			' and marked resolved, then returned.
			Dim actionResult As Result = IntegerType.Result(1)
			accessor.result = actionResult
			accessor.resolved = True
			
			Return accessor.result
		End Function
	End Class
End Class
