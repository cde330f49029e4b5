' Exposes, through an MEF IElementResolver export, one integer member of the smart-blur-mode type.
' Its single Constant action answers only parameterless accesses and resolves them to 2. The
' Result is stored on the accessor, the accessor is flagged resolved, and the Result is returned.
' The smart-blur-mode subject and integer result given to the action are the same ones
' SubjectTypeIds and ResultTypeIds report.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class psSmartBlurEdgeOnlyResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()
		' add actions
		Dim action_noparam_descriptor As New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(action_noparam_descriptor)
	End Sub
	
	Public Class action_noparam
		Inherits ElementResolverAction
		' Constructor
		Public Sub New(attributes As ResolverActionAttributes)
			' Smart-blur-mode subject and integer result; keep aligned with the outer properties.
			MyBase.New("noparam", attributes, PhotoshopPsSmartBlurModeType.Id, IntegerType.Id)
		End Sub
		
		' Has Members
		Public Overrides Function CanHandle(resolver As IElementResolver,
										scope As Scope,
										context As ElementContext,
										accessor As ElementAccessor) As Boolean
			' handle correctly
			If accessor.Has0Params Then
				' True only for zero-parameter access.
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
			Dim elementResult As Result = IntegerType.Result(2)
			
			' Value 2; the other modes are Normal 1 and OverlayEdge 3, so each mode yields its own
			' integer.
			accessor.result = elementResult
			accessor.resolved = True
			Return accessor.result
		End Function	
	End Class
	
	'override properties
	'Name
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psSmartBlurEdgeOnly"
		End Get
	End Property

	' explicit result types which are returned by the efferent resolvers ( if any )
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	' Subject Type
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsSmartBlurModeType.Id
		End Get
	End Property

	' id
	Public Shared Shadows ReadOnly Property Id As String
		Get
			' Extends PsSmartBlurModeResolver's Id "photoshop.pssmartblurmode" with
			' ".pssmartbluredgeonly".
			Return "photoshop.pssmartblurmode.pssmartbluredgeonly"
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
			' Common "constant" image key.
			Return "constant"
		End Get
	End Property	
	
End Class
