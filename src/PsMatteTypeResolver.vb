' Resolves the name PsMatteType on a PhotoshopType subject to a value typed
' PhotoshopPsMatteTypeType, which the matte constant resolvers take as their subject.
' InitializeMetadata registers one nested action; CanHandle decides whether it applies and Execute
' writes its result into the accessor.
Imports cyrevan.script.common

Imports System.ComponentModel.Composition

''' <summary>
''' The MEF export lets a composition container discover this class as an IElementResolver without
''' manual registration.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsMatteTypeResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		' Registered with None, whereas the integer-constant resolvers register their action as
		' Static.
		Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PsMatteType"
		End Get
	End Property
		
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsMatteTypeType.Id
		End Get
	End Property
		
	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.psmattetype"
		End Get
	End Property
	
	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property
	
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "psmattetype"
		End Get
	End Property
	
	Public Class action_noparam
		Inherits ElementResolverAction
		
		Public Sub New(attributes As ResolverActionAttributes)
			' These subject and result ids match SubjectTypeIds and ResultTypeIds above and must
			' be changed together with them.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsMatteTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' An accessor not flagged Has0Params falls through to False, so the action is skipped
			' for it.
			If accessor.Has0Params
				Return True
			End If
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The Result carries only a TypeId and no value; it is stored and flagged resolved
			' before the same object is returned.
			Dim actionResult As Result = New Result With {.TypeId = PhotoshopPsMatteTypeType.Id}
			accessor.result = actionResult
			accessor.resolved = True
			
			Return accessor.result
		End Function
	End Class
End Class
