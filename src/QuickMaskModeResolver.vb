' Registers a read-only "QuickMaskMode" element on document subjects. Its single parameterless
' action checks that the preceding result is a document, reads QuickMaskMode late-bound, and
' returns the value wrapped as a BooleanType result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class QuickMaskModeResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' The only action is created with attributes 0 and takes no parameters.
		Dim action_document_quickmaskmode As New action_document_quickmaskmode(0)
		_actions.Add(action_document_quickmaskmode)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "QuickMaskMode"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopDocumentType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return BooleanType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.quickmaskmode"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return QuickMaskModeResolver.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "quickmaskmode"
		End Get
	End Property

	Public Class action_document_quickmaskmode
		Inherits ElementResolverAction

		Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, BooleanType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Only a document subject is accepted; any other type id returns False.
			If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
				Return True
			End If

			Return False

		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

			Dim subject As Object = accessor.prev.result.Obj
			' A late-bound property read: a subject without QuickMaskMode fails at run time, not
			' at compile time.
			Dim ret = subject.QuickMaskMode
			' The boolean result replaces the document result, so the element yields the flag
			' rather than the document.
			accessor.result = BooleanType.Result(ret)
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class

End Class
