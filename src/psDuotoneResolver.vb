' Exports to MEF a resolver answering a zero-parameter access on a PhotoshopPsDocumentModeType
' subject with the fixed integer 8. InitializeMetadata places one action_noparam, with attribute
' value 128, into the inherited _actions list. CanHandle requires Has0Params, and Execute stores
' the integer Result on the accessor, marks it resolved and returns it. The Id extends
' PsDocumentModeResolver's Id "photoshop.psdocumentmode".
Imports cyrevan
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psDuotoneResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim action = New action_noparam(128)
		_actions.Add(action)
	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psDuotone"
		End Get
	End Property


	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsDocumentModeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psdocumentmode.psduotone"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property


	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopPsDocumentModeType.Id, IntegerType.Id)
		End Sub
		''' <summary>
		''' Only zero-parameter access is claimed, and any parameter makes this return False.
		''' </summary>
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params = True Then
				' Return True means this action wants to handle this request.
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' 8 is the largest of the eight values, 1 through 8, that the constant resolvers on
			' this subject type return.
			Dim result As Result = IntegerType.Result(8)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
