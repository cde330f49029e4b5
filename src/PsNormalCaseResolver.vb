' Resolves psNormalCase to the integer 1 when applied to a case-type subject as PsCaseResolver
' returns. Exported via MEF as an IElementResolver, it registers one action_noparam flagged
' Constant. The action's CanHandle requires Has0Params. Execute stores the constant result on the
' accessor, sets resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Normal Case Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psNormalCaseResolver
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
			Return "psNormalCase"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			' Same case-type subject as psAllCaps and psSmallCaps.
			Return PhotoshopPsCaseType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' The Id extends PsCaseResolver's photoshop.pscase id with the lower-cased element
			' name.
			Return "photoshop.pscase.psnormalcase"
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
			  PhotoshopPsCaseType.Id, _
			  IntegerType.Id)

		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
		  ByVal scope As Scope, _
		  ByVal context As ElementContext, _
		  ByVal accessor As ElementAccessor) _
		  As Boolean

			' Any parameter makes the action decline.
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

			' The case constants are Normal 1, AllCaps 2 and SmallCaps 3; scope and context never
			' alter the value.
			Dim res As Result = IntegerType.Result(1)
			accessor.result = res
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
