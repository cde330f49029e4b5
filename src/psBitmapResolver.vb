' Exports to MEF a resolver that answers a zero-parameter access on a PhotoshopPsDocumentModeType
' subject with the fixed integer 5. InitializeMetadata registers one action_noparam, built with
' attribute value 128 where PsDocumentModeResolver uses 0. CanHandle checks Has0Params, and
' Execute stores the integer result on the accessor. Its Id extends "photoshop.psdocumentmode",
' the Id of the resolver whose result type is this subject.
Imports cyrevan
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class psBitmapResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		Dim action = New action_noparam(128)
		_actions.Add(action)
	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psBitmap"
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
			Return "photoshop.psdocumentmode.psbitmap"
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
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params = True Then
				' Return True means this action wants to handle this request.
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The value never depends on resolver, scope or context. Among the eight resolvers on
			' this subject type, the integers 1 through 8 each occur once, and this one takes 5.
			Dim result As Result = IntegerType.Result(5)
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
