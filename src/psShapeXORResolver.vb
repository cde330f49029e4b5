' Exposes, as an MEF IElementResolver, the shape-operation member whose one Constant action
' resolves parameterless accesses to the integer 2. Execute puts that Result on the accessor,
' marks the accessor resolved, and returns the same Result. The shape-operation subject id and the
' integer result id appear both in the action's base constructor and in SubjectTypeIds and
' ResultTypeIds.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class psShapeXORResolver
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
			' Subject and result ids must match SubjectTypeIds and ResultTypeIds.
			MyBase.New("noparam", attributes, PhotoshopPsShapeOperationType.Id, IntegerType.Id)
		End Sub
		
		' Has Members
		Public Overrides Function CanHandle(resolver As IElementResolver,
										scope As Scope,
										context As ElementContext,
										accessor As ElementAccessor) As Boolean
			' handle correctly
			If accessor.Has0Params Then
				' Accepts only when there are zero parameters.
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
			
			' Value 2; Add is 1, Intersect 3 and Subtract 4, so XOR fills the remaining slot in
			' that 1–4 run.
			accessor.result = elementResult
			accessor.resolved = True
			Return accessor.result
		End Function	
	End Class
	
	'override properties
	'Name
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psShapeXOR"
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
			' "photoshop.psshapeoperation" with ".psshapexor" appended.
			Return "photoshop.psshapeoperation.psshapexor"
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
			' Same "constant" key as every member resolver in this set.
			Return "constant"
		End Get
	End Property	
	
End Class
