' Resolves psConvertToIndexedColor on a change-mode subject, the type PsChangeModeResolver
' produces, to the integer 6. It is exported through MEF as an IElementResolver, and
' InitializeMetadata adds one action_noparam flagged Constant. CanHandle on that action admits
' only zero-parameter accesses. Execute stores the constant on the accessor, marks it resolved and
' hands it back.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Convert To Indexed Color Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psConvertToIndexedColorResolver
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
			Return "psConvertToIndexedColor"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			' Declared as an integer result, which IntegerType.Result in Execute produces.
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsChangeModeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pschangemode.psconverttoindexedcolor"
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

			' Parameterized accesses return False.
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

			' The value is independent of scope, context and resolver: every accepted access
			' yields 6, a value no other psConvertTo resolver returns.
			Dim res As Result = IntegerType.Result(6)
			accessor.result = res
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
