' Exposes the LayoutStyle value of gallery options as a string step. The class is exported through
' MEF as an IElementResolver. Its one action accepts a previous step whose result has the
' gallery-options type id. Execute reads LayoutStyle from the wrapped object, wraps it with
' StringType, sets the accessor's result and resolved flag, and returns that same result. The
' subject and result ids declared on the resolver match those given to the action.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class LayoutStyleResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Protected Overrides Sub InitializeMetadata()
		'CCC-GENERATED:resolver_actions=true
		'DO NOT MODIFY ANYTHING IN THIS BLOCK OR BELOW BECAUSE CODE IS AUTO-GENERATED BASED ON ElementSpec TABLE
        'CCC-GENERATED action constructors/initializers
		Dim action_galleryoptions_layoutstyle As New action_galleryoptions_layoutstyle(0)
		_actions.Add(action_galleryoptions_layoutstyle)

		'CCC-GENERATED-END:resolver_actions

	End Sub
	Public Class action_galleryoptions_layoutstyle
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' These ids must stay equal to SubjectTypeIds and ResultTypeIds below.
			MyBase.New("galleryoptions", attributes, PhotoshopGalleryOptionsType.Id, StringType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' The decision rests on the previous result's type id alone.
			If accessor.prev.result.TypeId = PhotoshopGalleryOptionsType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			Dim res = subject.LayoutStyle
			' StringType.result and StringType.Result are the same member, since Visual Basic
			' ignores case in names.
			accessor.result = StringType.result(res)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class '#END GENERATED CODE

#End Region 'Actions
	Public Overrides ReadOnly Property Name As String
		Get
			Return "LayoutStyle"
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopGalleryOptionsType.Id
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
			Return "photoshop.layoutstyle"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			' Returns the shared Id, so the instance and static identifiers agree.
			Return LayoutStyleResolver.Id
		End Get
	End Property
	'CCC-GENERATED-END:Id

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "layoutstyle"
		End Get
	End Property

End Class
