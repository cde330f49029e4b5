' Reads the WarpVerticalDistortion property of a text item and hands it to the script engine as a
' double. MEF picks the class up through its IElementResolver export. InitializeMetadata registers
' the one nested action, on which CanHandle gates and Execute reads the property.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class WarpVerticalDistortionResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Public Class action_textitem_warpverticaldistortion
		Inherits ElementResolverAction


		Sub New(attributes As ResolverActionAttributes)
			MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Only the type id of the previous step's result decides, so a previous result must
			' exist. Whether the object really has the property is not tested here.
			If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject =  accessor.prev.result.Obj
			Dim value as Object = subject.WarpVerticalDistortion

			accessor.result = DoubleType.Result(value)
			' This is set after the result so the step counts as done only once a value is stored,
			' and Execute also returns that same value.
			accessor.resolved = True

			Return accessor.result
		End Function
	End Class

#End Region

	Protected Overrides Sub InitializeMetadata()
		'Actions:
		Dim action_textitem_warpverticaldistortion As New action_textitem_warpverticaldistortion(Nothing)
		_actions.Add(action_textitem_warpverticaldistortion)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "WarpVerticalDistortion"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopTextItemType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return DoubleType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.warpverticaldistortion"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "warpverticaldistortion"
		End Get
	End Property
End Class
