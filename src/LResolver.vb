' Exposes the L component of a Lab color as a script element. The class is exported through MEF as
' an IElementResolver, and InitializeMetadata places one nested action in the inherited _actions
' list. When the previous step of an accessor produced a Lab color, that action reads L from the
' wrapped object and stores it as a double result. The subject and result ids given to the
' action's constructor are the same ones SubjectTypeIds and ResultTypeIds report.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class LResolver
	Inherits AbstractPhotoshopResolver


	Protected Overrides Sub InitializeMetadata()

		Dim action_labcolor_l As action_labcolor_l = Nothing

		'LabColor.L
		action_labcolor_l = New action_labcolor_l(0)
		Me._actions.add(action_labcolor_l)

	End Sub


	Public Overrides ReadOnly Property Name() As String
		Get
			Return "L"
	    End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopLabColorType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return DoubleType.Id
		End Get
	End Property


	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.l"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			' Returns the shared Id, so the instance TypeId and LResolver.Id both give
			' "photoshop.l".
			Return Id
	    End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "l"
	    End Get
	End Property


	Public Class action_labcolor_l
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("labcolor", attributes, PhotoshopLabColorType.Id, DoubleType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.prev.result.TypeId = PhotoshopLabColorType.Id Then
				Return True
			Else
				Return False
			End If
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim obj As Object = accessor.prev.result.Obj
			' obj is typed Object, so L is looked up at run time by late binding, and a missing
			' member throws here.
			Dim value As Object = obj.L
			accessor.result = DoubleType.Result(value)
			accessor.resolved = True
			Return accessor.result
		End Function

	End Class


End Class  'PhotoshopLabColorType L
