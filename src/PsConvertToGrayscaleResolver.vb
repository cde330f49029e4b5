' Resolves psConvertToGrayscale to the integer 1 when applied to a change-mode subject such as
' PsChangeModeResolver returns. Exported via MEF as an IElementResolver, it registers a single
' Constant-flagged action_noparam. That action's CanHandle requires Has0Params. Its Execute sets
' the accessor's result to the constant, sets resolved and returns the result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Convert To Gray Scale Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psConvertToGrayscaleResolver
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
			Return "psConvertToGrayscale"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			' The subject type is the change-mode id, not the Photoshop id, so this resolver
			' applies to what PsChangeModeResolver produces.
			Return PhotoshopPsChangeModeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pschangemode.psconverttograyscale"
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
			  PhotoshopPsChangeModeType.Id, _
			  IntegerType.Id)

		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
		  ByVal scope As Scope, _
		  ByVal context As ElementContext, _
		  ByVal accessor As ElementAccessor) _
		  As Boolean

			' False for any access carrying parameters.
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

			' 1 is the lowest of the seven conversion constants, which run from 1 to 7 across the
			' psConvertTo resolvers.
			Dim res As Result = IntegerType.Result(1)
			accessor.result = res
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
