' Exposes a resolver that MEF discovers through its IElementResolver export. InitializeMetadata
' registers one nested action. That action accepts only parameterless accesses and, when run,
' stores a Result tagged with the selection-type id on the accessor. SubjectTypeIds names the
' Photoshop type and ResultTypeIds names the selection type, which is the same pair the action
' hands to its base constructor. Id also serves as TypeId.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class PsSelectionTypeResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' add actions
		Dim action_noparam_descriptor As New action_noparam(ResolverActionAttributes.None)
		_actions.Add(action_noparam_descriptor)
	End Sub
	
	Public Class action_noparam
		Inherits ElementResolverAction
		' Constructor
		Public Sub New(attributes As ResolverActionAttributes)
			' These subject and result ids must stay in step with SubjectTypeIds and ResultTypeIds
			' below.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsSelectionTypeType.Id)
		End Sub
		
		' Has Members
		Public Overrides Function CanHandle(resolver As IElementResolver,
										scope As Scope,
										context As ElementContext,
										accessor As ElementAccessor) As Boolean
			' handle correctly
			If accessor.Has0Params Then
				' Returns True exactly when Has0Params holds; any access carrying parameters gets
				' False.
				Return True
			End If
				
			' otherwise
			Return False
		End Function
		
		'Execute 0 params
		Public Overrides Function Execute(resolver As IElementResolver,
										scope As Scope,
										context As ElementContext,
										accessor As ElementAccessor) As Object
			' get result
			Dim elementResult As Result = New Result()
			' This Result carries only a type id and no value.
			elementResult.TypeId = PhotoshopPsSelectionTypeType.Id
			
			' Result is stored before resolved is set, and the same object is returned, so the
			' caller and the accessor share one Result.
			accessor.result = elementResult
			accessor.resolved = True
			Return accessor.result
		End Function	
	End Class
	
	'override properties
	'Name
	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsSelectionType"
		End Get
	End Property

	' explicit result types which are returned by the efferent resolvers ( if any )
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsSelectionTypeType.Id
		End Get
	End Property

	' Subject Type
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	' id
	Public Shared Shadows ReadOnly Property Id As String
		Get
			' Shadows hides any inherited Id; being Shared, it reaches instance callers through
			' TypeId.
			Return "photoshop.psselectiontype"
		End Get
	End Property
	
	' virtual type associated with this type
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property
	
	'image key
	Public Overrides ReadOnly Property ImageKeys As String
		Get
			' Lower-case resolver name, unlike the "constant" key used by the integer-valued
			' resolvers.
			Return "psselectiontype"
		End Get
	End Property	
	
End Class
