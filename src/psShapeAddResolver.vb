' Exposes, as an MEF IElementResolver, one integer member of the shape-operation type. It
' registers a single Constant action. That action accepts only parameterless accesses, resolves
' them to the integer 1, and stores the result on the accessor. Its subject is the shape-operation
' id and its result is the integer id; the outer properties report this same pair.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class psShapeAddResolver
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
			' Shape-operation subject and integer result; keep in step with SubjectTypeIds and
			' ResultTypeIds.
			MyBase.New("noparam", attributes, PhotoshopPsShapeOperationType.Id, IntegerType.Id)
		End Sub
		
		' Has Members
		Public Overrides Function CanHandle(resolver As IElementResolver,
										scope As Scope,
										context As ElementContext,
										accessor As ElementAccessor) As Boolean
			' handle correctly
			If accessor.Has0Params Then
				' Only parameterless access is handled.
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
			Dim elementResult As Result = IntegerType.Result(1)
			
			' Value 1; the other shape members use Intersect 3, Subtract 4 and XOR 2, so all four
			' stay distinct.
			accessor.result = elementResult
			accessor.resolved = True
			Return accessor.result
		End Function	
	End Class
	
	'override properties
	'Name
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psShapeAdd"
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
			Return PhotoshopPsShapeOperationType.Id
		End Get
	End Property

	' id
	Public Shared Shadows ReadOnly Property Id As String
		Get
			' Extends PsShapeOperationResolver's Id "photoshop.psshapeoperation" with
			' ".psshapeadd".
			Return "photoshop.psshapeoperation.psshapeadd"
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
			' Shared "constant" key instead of a per-member image.
			Return "constant"
		End Get
	End Property	
	
End Class
