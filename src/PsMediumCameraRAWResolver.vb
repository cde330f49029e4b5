' Resolves psMediumCameraRAW on a subject of the camera-RAW-size type to the integer 2. Exported
' via MEF as an IElementResolver, it registers one action_noparam flagged Constant. The action's
' CanHandle admits only zero-parameter accesses. Execute sets the accessor's result and resolved
' flag and returns that result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Medium Camera RAW Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psMediumCameraRAWResolver
	Inherits AbstractPhotoshopResolver

	Public Sub New()
		MyBase.New()
	End Sub

	Protected Overrides Sub InitializeMetadata()
		Dim adef As action_noparam
		adef = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(adef)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psMediumCameraRAW"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			' The camera-RAW-size type is shared with psMinimumCameraRAW and psSmallCameraRAW,
			' which return 0 and 1.
			Return PhotoshopPsCameraRAWSizeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' The id nests under the camera-RAW-size prefix, like the other two size constants.
			Return "photoshop.pscamerarawsize.psmediumcameraraw"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("noparam", _
			  attributes, _
			  PhotoshopPsCameraRAWSizeType.Id, _
			  IntegerType.Id)

		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
		  ByVal scope As Scope, _
		  ByVal context As ElementContext, _
		  ByVal accessor As ElementAccessor) _
		  As Boolean

			' Returns False for any access with parameters.
			If accessor.Has0Params Then
				Return True
			End If

			Return False
		End Function

		Public Overrides Function Execute(ByVal resolver As IElementResolver, _
			ByVal scope As Scope, _
			ByVal context As ElementContext, _
			ByVal accessor As ElementAccessor) _
			As Object

			' The value is fixed: with Minimum at 0 and Small at 1, Medium takes 2, and no
			' argument or context changes it.
			Dim res As Result = IntegerType.Result(2)
			accessor.result = res
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
