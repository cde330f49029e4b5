' Resolves psBlackMatte on a PhotoshopPsMatteTypeType subject to the fixed integer 5.
' InitializeMetadata registers one Static action; CanHandle accepts an accessor flagged
' Has0Params, and Execute stores the constant on the accessor and returns it.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The MEF export makes this class discoverable as an IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBlackMatteResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		Dim action_noparam As New action_noparam(ResolverActionAttributes.Static)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psBlackMatte"
		End Get
	End Property
		
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			' IntegerType.ID and the IntegerType.Id used below are the same member under Visual
			' Basic's case-insensitive names.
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
			Return "photoshop.psmattetype.psblackmatte"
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
			MyBase.New("noparam", attributes, PhotoshopPsMatteTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Accessors with parameters get False, so this action is skipped for them.
			If accessor.Has0Params
				Return True
			End If
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns the fixed 5 whatever the scope or context; the accessor holds the same
			' Result and is flagged resolved.
			Dim actionResult As Result = IntegerType.Result(5)
			accessor.result = actionResult
			accessor.resolved = True
			
			Return accessor.result
		End Function
	End Class
End Class
