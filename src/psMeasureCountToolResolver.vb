' Resolves psMeasureCountTool on a PhotoshopPsMeasurementSourceType subject to the fixed integer
' 2. InitializeMetadata registers one Static action; CanHandle accepts an accessor flagged
' Has0Params, and Execute stores the constant on the accessor and returns it.
Imports cyrevan.script.common

Imports System.ComponentModel.Composition

''' <summary>
''' The MEF export lets a composition container pick this class up as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psMeasureCountToolResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Static)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psMeasureCountTool"
		End Get
	End Property
		
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			' IntegerType.ID and IntegerType.Id in the action are one member, because Visual Basic
			' ignores case in names.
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
			Return "photoshop.psmeasurementsource.psmeasurecounttool"
		End Get
	End Property
	
	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property
	
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			' Shares the "constant" image key with the other fixed-integer resolvers.
			Return "constant"
		End Get
	End Property
	
	Public Class action_noparam
		Inherits ElementResolverAction
		
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopPsMeasurementSourceType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' An accessor with parameters falls through to False and is not handled here.
			If accessor.Has0Params
				Return True
			End If
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Produces the fixed 2 regardless of resolver, scope or context; the same Result is
			' kept on the accessor, which is flagged resolved.
			Dim actionResult As Result = IntegerType.Result(2)
			accessor.result = actionResult
			accessor.resolved = True
			
			Return accessor.result
		End Function
	End Class
End Class
