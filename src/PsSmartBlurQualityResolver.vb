' Exposes the smart-blur-quality type as an MEF IElementResolver whose subject is the Photoshop
' type. Its one action, named "noparam" and created with None, accepts only accesses that have no
' parameters. For those accesses it stores a Result tagged with the quality-type id on the
' accessor and flags the accessor resolved. The psSmartBlurLow, psSmartBlurMedium and
' psSmartBlurHigh resolvers name this type as their subject.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class PsSmartBlurQualityResolver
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
			' Keep these ids matching SubjectTypeIds and ResultTypeIds, which report the same
			' Photoshop and quality ids.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsSmartBlurQualityType.Id)
		End Sub
		
		' Has Members
		Public Overrides Function CanHandle(resolver As IElementResolver,
										scope As Scope,
										context As ElementContext,
										accessor As ElementAccessor) As Boolean
			' handle correctly
			If accessor.Has0Params Then
				' Gives True only when Has0Params is set; every parameterised access gets False.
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
			' The Result is a type marker with no value, unlike the quality members, which return
			' integers 1, 2 and 3.
			elementResult.TypeId = PhotoshopPsSmartBlurQualityType.Id
			
			' Same Result object ends up on the accessor and in the return value.
			accessor.result = elementResult
			accessor.resolved = True
			Return accessor.result
		End Function	
	End Class
	
	'override properties
	'Name
	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsSmartBlurQuality"
		End Get
	End Property

	' explicit result types which are returned by the efferent resolvers ( if any )
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsSmartBlurQualityType.Id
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
			' Member Ids extend this string, e.g. "photoshop.pssmartblurquality.pssmartblurlow".
			Return "photoshop.pssmartblurquality"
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
			' Lower-case type name used as the image key; members under it use "constant".
			Return "pssmartblurquality"
		End Get
	End Property	
	
End Class
