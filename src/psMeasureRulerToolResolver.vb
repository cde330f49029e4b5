' Resolves psMeasureRulerTool on a PhotoshopPsMeasurementSourceType subject to the fixed integer
' 3. InitializeMetadata registers one Static action; CanHandle accepts an accessor flagged
' Has0Params, and Execute stores the constant on the accessor and returns it.
Imports cyrevan.script.common

Imports System.ComponentModel.Composition

''' <summary>
''' Exported through MEF so a composition container finds it as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psMeasureRulerToolResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Static)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psMeasureRulerTool"
		End Get
	End Property
		
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			' The ID spelling here and Id in the action constructor name the same IntegerType
			' member, because Visual Basic is case-insensitive.
			Return IntegerType.ID
		End Get
	End Property
		
	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsMeasurementSourceType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.psmeasurementsource.psmeasurerulertool"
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
			MyBase.New("noparam", attributes, PhotoshopPsMeasurementSourceType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Calls with parameters return False, so this action does not match them.
			If accessor.Has0Params
				Return True
			End If
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The constant 3 ignores all arguments; the Result is written to the accessor and
			' marked resolved, then returned.
			Dim actionResult As Result = IntegerType.Result(3)
			accessor.result = actionResult
			accessor.resolved = True
			
			Return accessor.result
		End Function
	End Class
End Class
