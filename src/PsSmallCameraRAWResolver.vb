' Resolves psSmallCameraRAW to the integer 1 when applied to a subject of the camera-RAW-size
' type. The class is exported through MEF as an IElementResolver and registers one
' Constant-flagged action_noparam. CanHandle on that action accepts only zero-parameter accesses.
' Execute puts the constant on the accessor, marks it resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Small Camera RAW Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psSmallCameraRAWResolver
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
			' The Id below is this name lower-cased under the camera-RAW-size prefix.
			Return "psSmallCameraRAW"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsCameraRAWSizeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pscamerarawsize.pssmallcameraraw"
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

	''' <summary>
	''' The nested action holds the resolver's only resolution logic; the outer class declares
	''' metadata.
	''' </summary>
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

			' False when any parameters are supplied.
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

			' The value sits between psMinimumCameraRAW (0) and psMediumCameraRAW (2) and never
			' depends on the arguments.
			Dim res As Result = IntegerType.Result(1)
			accessor.result = res
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
