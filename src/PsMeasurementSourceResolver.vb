' Resolves the name PsMeasurementSource on a PhotoshopType subject to a value typed
' PhotoshopPsMeasurementSourceType, which the measure tool and selection resolvers take as their
' subject. InitializeMetadata registers one nested action; CanHandle decides whether it applies
' and Execute writes its result into the accessor.
Imports cyrevan.script.common

Imports System.ComponentModel.Composition

''' <summary>
''' The MEF export makes the class discoverable as an IElementResolver by a composition container.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsMeasurementSourceResolver
	Inherits AbstractPhotoshopResolver
	
	Protected Overrides Sub InitializeMetadata()
		' Registered with None rather than Static, as used by the integer-constant resolvers.
		Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
		_actions.Add(action_noparam)
	End Sub
	
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PsMeasurementSource"
		End Get
	End Property
		
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsMeasurementSourceType.Id
		End Get
	End Property
		
	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.psmeasurementsource"
		End Get
	End Property
	
	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property
	
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "psmeasurementsource"
		End Get
	End Property
	
	Public Class action_noparam
		Inherits ElementResolverAction
		
		Public Sub New(attributes As ResolverActionAttributes)
			' Keep these ids in step with SubjectTypeIds and ResultTypeIds, which name the same
			' two types.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsMeasurementSourceType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' When Has0Params is not set the method returns False and this action does not apply.
			If accessor.Has0Params
				Return True
			End If
			Return False
		End Function
		
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The Result holds just a TypeId; storing it on the accessor and setting resolved lets
			' the caller read it from there or from the return value.
			Dim actionResult As Result = New Result With {.TypeId = PhotoshopPsMeasurementSourceType.Id}
			accessor.result = actionResult
			accessor.resolved = True
			
			Return accessor.result
		End Function
	End Class
End Class
