' Reads the XMPMetadata of a document and returns it to the script engine wrapped in the Photoshop
' XMP metadata type. MEF finds the class through its IElementResolver export. InitializeMetadata
' registers its one action, which accepts a previous result only of the document type and then
' reads the property from that result's object.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class XMPMetadataResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Public Class action_document_xmpmetadata
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopXMPMetadataType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' This is the same document type check as WidthResolver's document action, so a
			' document result passes both. The property read in Execute is what differs.
			If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.XMPMetadata

			' The wrapper's type id matches ResultTypeIds, keeping the declared and produced
			' result types the same.
			accessor.result = PhotoshopXMPMetadataType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

#End Region

	Protected Overrides Sub InitializeMetadata()
		'Actions:
		Dim action_document_xmpmetadata As New action_document_xmpmetadata(Nothing)
		_actions.Add(action_document_xmpmetadata)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "XMPMetadata"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopDocumentType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopXMPMetadataType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.xmpmetadata"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "xmpmetadata"
		End Get
	End Property
End Class
