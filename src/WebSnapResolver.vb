' Reads WebSnap from a Save for Web export options object and gives it to the script engine as an
' integer. The class is exported to MEF as an IElementResolver. InitializeMetadata adds the one
' nested action, whose CanHandle gates on the previous result's type before Execute reads the
' property.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class WebSnapResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Public Class action_exportoptionssaveforweb_websnap
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			' The subject type id and result type id given here match SubjectTypeIds and
			' ResultTypeIds below, so a change to one pair must be made in both places.
			MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.WebSnap

			' IntegerType.Result wraps whatever the property returned, and the wrapped value, not
			' the raw one, is what the accessor holds afterwards.
			accessor.result = IntegerType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

#End Region

	Protected Overrides Sub InitializeMetadata()
		'Actions:
		Dim action_exportoptionssaveforweb_websnap As New action_exportoptionssaveforweb_websnap(Nothing)
		_actions.Add(action_exportoptionssaveforweb_websnap)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "WebSnap"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopExportOptionsSaveForWebType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.websnap"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "websnap"
		End Get
	End Property
End Class
