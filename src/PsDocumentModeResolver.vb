' Exports to MEF an IElementResolver that turns a PhotoshopType subject, accessed with no
' parameters, into a Result tagged PhotoshopPsDocumentModeType.Id. Its single action_noparam is
' added to the inherited _actions list in InitializeMetadata, screened by CanHandle and run by
' Execute. Eight constant resolvers, from psBitmapResolver to psRGBResolver, declare this type id
' as their subject, and their Id values start with this resolver's Id.
Imports cyrevan
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class PsDocumentModeResolver
	Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Attribute value 0 is converted to ResolverActionAttributes here, while the constant
	''' resolvers on this subject pass 128.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()
		Dim action = New action_noparam(0)
		_actions.Add(action)
	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsDocumentMode"
		End Get
	End Property


	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsDocumentModeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psdocumentmode"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "psdocumentmode"
		End Get
	End Property


	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsDocumentModeType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params = True Then
				' Return True means this action wants to handle this request.
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Only the type id is set on the Result, so it carries no value of its own.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim result As New Result
			result.TypeId = PhotoshopPsDocumentModeType.Id
			accessor.result = result
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class

End Class
