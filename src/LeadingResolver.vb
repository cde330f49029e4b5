' Exposes the Leading value of a text item as a Double step. The class is exported through MEF
' under the IElementResolver contract. A single action matches when the previous step's result has
' the text-item type id. Execute reads Leading from the wrapped object, passes it to DoubleType,
' marks the accessor resolved and returns the wrapped value. The resolver's subject and result ids
' mirror those of the action.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class LeadingResolver
	Inherits AbstractPhotoshopResolver

#Region "Actions"
	Protected Overrides Sub InitializeMetadata()
		'CCC-GENERATED:resolver_actions=true
		'DO NOT MODIFY ANYTHING IN THIS BLOCK OR BELOW BECAUSE CODE IS AUTO-GENERATED BASED ON ElementSpec TABLE
        'CCC-GENERATED action constructors/initializers
		Dim action_textitem_leading As New action_textitem_leading(0)
		_actions.Add(action_textitem_leading)

		'CCC-GENERATED-END:resolver_actions

	End Sub
	Public Class action_textitem_leading
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' These ids must stay equal to SubjectTypeIds and ResultTypeIds below.
			MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
		End Sub
		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Only the previous result's type id is compared; parameters are ignored.
			If accessor.prev.result.TypeId = PhotoshopTextItemType.Id Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim subject = accessor.prev.result.Obj
			Dim res = subject.Leading
			' The lower-case result refers to the same member as Result, since Visual Basic names
			' are case-insensitive.
			accessor.result = DoubleType.result(res)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class '#END GENERATED CODE

#End Region 'Actions
	Public Overrides ReadOnly Property Name As String
		Get
			Return "Leading"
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
	'CCC-GENERATED:Id=true:Prop
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.leading"
		End Get
	End Property
	Public Overrides ReadOnly Property TypeId As String
		Get
			' Returns the shared Id, so the instance and static identifiers agree.
			Return LeadingResolver.Id
		End Get
	End Property
	'CCC-GENERATED-END:Id

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "leading"
		End Get
	End Property

End Class
