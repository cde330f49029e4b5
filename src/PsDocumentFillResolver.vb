' Exports to MEF an IElementResolver that maps a PhotoshopType subject, accessed with no
' parameters, to a Result tagged PhotoshopPsDocumentFillType.Id. InitializeMetadata puts its one
' action_noparam into the inherited _actions list. CanHandle accepts only zero-parameter access,
' and Execute writes the result back into the accessor. psTransparentResolver and psWhiteResolver
' declare this same type id as their subject.
Imports cyrevan
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PsDocumentFillResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim action = New action_noparam(0)
		_actions.Add(action)
	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsDocumentFill"
		End Get
	End Property


	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsDocumentFillType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psdocumentfill"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "psdocumentfill"
		End Get
	End Property


	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsDocumentFillType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params = True Then
				' Return True means this action wants to handle this request.
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' The Result holds just a type id and no value. accessor.result and the return value end
		''' up as the same object, and resolved is set so the accessor records the outcome.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim result As New Result
			result.TypeId = PhotoshopPsDocumentFillType.Id
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
