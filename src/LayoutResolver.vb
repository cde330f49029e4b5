' Exposes the Layout value of picture-package options as a string step. The class is exported
' through MEF as an IElementResolver. A single action matches when the previous step's result has
' the picture-package options type id. Execute then reads Layout from the wrapped object, wraps it
' with StringType, marks the accessor resolved and returns the result. The resolver's subject and
' result ids repeat those given to the action.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class LayoutResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Protected Overrides Sub InitializeMetadata()
		'CCC-GENERATED:resolver_actions=true
		'DO NOT MODIFY ANYTHING IN THIS BLOCK OR BELOW BECAUSE CODE IS AUTO-GENERATED BASED ON ElementSpec TABLE
        'CCC-GENERATED action constructors/initializers
		Dim action_picturepackageoptions_layout As New action_picturepackageoptions_layout(0)
		_actions.Add(action_picturepackageoptions_layout)

		'CCC-GENERATED-END:resolver_actions

	End Sub
	Public Class action_picturepackageoptions_layout
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The subject id and result id passed here must agree with SubjectTypeIds and
			' ResultTypeIds below.
			MyBase.New("picturepackageoptions", attributes, PhotoshopPicturePackageOptionsType.Id, StringType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Only the previous result's type id decides; any parameters are not looked at.
			If accessor.prev.result.TypeId = PhotoshopPicturePackageOptionsType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			Dim res = subject.Layout
			' The lower-case result binds to the same Result member used elsewhere, because Visual
			' Basic names are case-insensitive.
			accessor.result = StringType.result(res)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class '#END GENERATED CODE

#End Region 'Actions
	Public Overrides ReadOnly Property Name As String
		Get
			Return "Layout"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPicturePackageOptionsType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return StringType.Id
		End Get
	End Property
	'CCC-GENERATED:Id=true:Prop
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.layout"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			' Returns the shared Id, so the instance and static identifiers agree.
			Return LayoutResolver.Id
		End Get
	End Property
	'CCC-GENERATED-END:Id

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "layout"
		End Get
	End Property

End Class
