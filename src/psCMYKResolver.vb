' Exports to MEF a resolver giving the fixed integer 3 for a PhotoshopPsDocumentModeType subject
' accessed with no parameters. One action_noparam, created with attribute value 128, goes into the
' inherited _actions list. CanHandle admits only zero-parameter access, and Execute puts
' IntegerType.Result(3) on the accessor and returns it. The Id prefix "photoshop.psdocumentmode"
' is PsDocumentModeResolver's Id.
Imports cyrevan
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psCMYKResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim action = New action_noparam(128)
		_actions.Add(action)
	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psCMYK"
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
			Return "photoshop.psdocumentmode.pscmyk"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	''' <summary>
	''' Each of the constant resolvers in this set returns the shared key "constant", rather than a
	''' key of its own as the type resolvers do.
	''' </summary>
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
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params = True Then
				' Return True means this action wants to handle this request.
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The value 3 also appears in psDetailedResolver and psTransparentResolver, but on
			' other subject types.
			Dim result As Result = IntegerType.Result(3)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
