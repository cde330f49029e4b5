' Resolves psForegroundColorMatte on a PhotoshopPsMatteTypeType subject to the fixed integer 2.
' InitializeMetadata registers one Static action; CanHandle accepts an accessor flagged
' Has0Params, and Execute stores the constant on the accessor and returns it.
Imports cyrevan.script.common

Imports System.ComponentModel.Composition

''' <summary>
''' Exported via MEF so a composition container can locate it as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psForegroundColorMatteResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Static)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psForegroundColorMatte"
		End Get
	End Property
		
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			' ID here matches the Id spelling in the action, since Visual Basic treats names
			' case-insensitively; both give IntegerType as the result.
			Return IntegerType.ID
		End Get
	End Property
		
	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsMatteTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.psmattetype.psforegroundcolormatte"
		End Get
	End Property
	
	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property
	
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			' Uses the "constant" image key common to the fixed-integer resolvers.
			Return "constant"
		End Get
	End Property
	
	Public Class action_noparam
		Inherits ElementResolverAction
		
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopPsMatteTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Where Has0Params is not set the method returns False and the action does not apply.
			If accessor.Has0Params
				Return True
			End If
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The value 2 is fixed and independent of the arguments; the Result is stored on the
			' accessor and marked resolved before return.
			Dim actionResult As Result = IntegerType.Result(2)
			accessor.result = actionResult
			accessor.resolved = True
			
			Return accessor.result
		End Function
	End Class
End Class
