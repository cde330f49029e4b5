' Exposes the smart-blur-mode type, under the Photoshop type, as an MEF-exported IElementResolver.
' InitializeMetadata adds one action, created with None. That action handles only parameterless
' accesses and resolves them to a Result that carries just the smart-blur-mode type id. The
' psSmartBlurNormal, psSmartBlurEdgeOnly and psSmartBlurOverlayEdge resolvers take this type id as
' their subject and extend this Id for their own.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class PsSmartBlurModeResolver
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
			' The subject/result pair given to the base must match SubjectTypeIds and
			' ResultTypeIds of the outer class.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsSmartBlurModeType.Id)
		End Sub
		
		' Has Members
		Public Overrides Function CanHandle(resolver As IElementResolver,
										scope As Scope,
										context As ElementContext,
										accessor As ElementAccessor) As Boolean
			' handle correctly
			If accessor.Has0Params Then
				' Parameterless access is the only case accepted; otherwise False.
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
			' No value is attached; the Result identifies the smart-blur-mode type only.
			elementResult.TypeId = PhotoshopPsSmartBlurModeType.Id
			
			' Result goes onto the accessor first and resolved is flagged second; the returned
			' object is the accessor's Result.
			accessor.result = elementResult
			accessor.resolved = True
			Return accessor.result
		End Function	
	End Class
	
	'override properties
	'Name
	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsSmartBlurMode"
		End Get
	End Property

	' explicit result types which are returned by the efferent resolvers ( if any )
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsSmartBlurModeType.Id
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
			' Prefix of "photoshop.pssmartblurmode.pssmartblurnormal" and the two other mode
			' member Ids.
			Return "photoshop.pssmartblurmode"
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
			' Lower-case type name; the mode members use the shared "constant" key instead.
			Return "pssmartblurmode"
		End Get
	End Property	
	
End Class
