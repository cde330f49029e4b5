' Resolves psMinimumCameraRAW on a camera-RAW-size subject to the integer 0. The class is exported
' through MEF as an IElementResolver, and InitializeMetadata adds one Constant-flagged
' action_noparam. That action accepts only accesses where Has0Params is true. Execute writes the
' constant onto the accessor, flags it resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Minimum Camera RAW Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psMinimumCameraRAWResolver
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
			Return "psMinimumCameraRAW"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			' Same subject type as psSmallCameraRAW and psMediumCameraRAW.
			Return PhotoshopPsCameraRAWSizeType.Id
		End Get
	End Property

	''' <summary>
	''' The identifier joins the camera-RAW-size prefix with the element name in lower case.
	''' </summary>
	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pscamerarawsize.psminimumcameraraw"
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

			' An access with parameters is declined.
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

			' Zero is the returned value itself, the lowest of the three size constants (Minimum
			' 0, Small 1, Medium 2).
			Dim res As Result = IntegerType.Result(0)
			accessor.result = res
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
