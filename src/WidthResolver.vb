' Reads a Width property from any of six Photoshop object kinds and returns it to the script
' engine. It is an integer for contact sheet and raw format open options, and a double for
' documents, EPS and PDF open options and text items. Each kind has its own nested action, and
' InitializeMetadata registers all six. Each action's CanHandle accepts only when the previous
' result's type id equals the one the action was built with. That action then reads Width from the
' result's object and wraps it in its own result type.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class WidthResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Public Class action_contactsheetoptions_width
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			' This gives an integer result, unlike the document action below, so the same property
			' name yields different result types depending on the subject.
			MyBase.New("contactsheetoptions", attributes, PhotoshopContactSheetOptionsType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopContactSheetOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.Width

			' For example, a contact sheet options object from the previous step gives an
			' IntegerType result here, while a document passed to the next action gives a
			' DoubleType one.
			accessor.result = IntegerType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

	Public Class action_document_width
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			' Document width is wrapped as a double, as are the EPS, PDF and text item cases.
			MyBase.New("document", attributes, PhotoshopDocumentType.Id, DoubleType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Each of the six CanHandle methods compares against its own subject type id constant,
			' so which action accepts depends only on the previous result's type.
			If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.Width

			' The result is stored before resolved is set, the same order every action here
			' follows.
			accessor.result = DoubleType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

	Public Class action_epsopenoptions_width
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			MyBase.New("epsopenoptions", attributes, PhotoshopEPSOpenOptionsType.Id, DoubleType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopEPSOpenOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.Width

			accessor.result = DoubleType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

	Public Class action_pdfopenoptions_width
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			MyBase.New("pdfopenoptions", attributes, PhotoshopPDFOpenOptionsType.Id, DoubleType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopPDFOpenOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.Width

			accessor.result = DoubleType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

	Public Class action_rawformatopenoptions_width
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			' Raw format open options is the second integer case, besides contact sheet options.
			MyBase.New("rawformatopenoptions", attributes, PhotoshopRawFormatOpenOptionsType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopRawFormatOpenOptionsType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.Width

			accessor.result = IntegerType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

	Public Class action_textitem_width
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.Width

			accessor.result = DoubleType.Result(value)
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

#End Region

	''' <summary>
	''' Actions are added in the same order as the subject ids listed in SubjectTypeIds, and each is
	''' built with Nothing for its attributes.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()
		'Actions:
		Dim action_contactsheetoptions_width As New action_contactsheetoptions_width(Nothing)
		_actions.Add(action_contactsheetoptions_width)

		Dim action_document_width As New action_document_width(Nothing)
		_actions.Add(action_document_width)

		Dim action_epsopenoptions_width As New action_epsopenoptions_width(Nothing)
		_actions.Add(action_epsopenoptions_width)

		Dim action_pdfopenoptions_width As New action_pdfopenoptions_width(Nothing)
		_actions.Add(action_pdfopenoptions_width)

		Dim action_rawformatopenoptions_width As New action_rawformatopenoptions_width(Nothing)
		_actions.Add(action_rawformatopenoptions_width)

		Dim action_textitem_width As New action_textitem_width(Nothing)
		_actions.Add(action_textitem_width)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "Width"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' This is a comma-joined list of the six subject type ids, one per action. Adding an
			' action means adding its id here as well as registering it in InitializeMetadata.
			Return PhotoshopContactSheetOptionsType.Id & "," & PhotoshopDocumentType.Id & "," & PhotoshopEPSOpenOptionsType.Id & "," & PhotoshopPDFOpenOptionsType.Id & "," & PhotoshopRawFormatOpenOptionsType.Id & "," & PhotoshopTextItemType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' Each distinct result type is listed once: integer for the contact sheet and raw
			' format actions and double for the other four, so six actions give two ids.
			Return IntegerType.Id & "," & DoubleType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.width"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			' This is the lower-case form of Name, following the same pattern as the other
			' resolvers.
			Return "width"
		End Get
	End Property
End Class
