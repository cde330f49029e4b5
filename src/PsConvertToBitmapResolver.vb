' Resolves psConvertToBitmap to the fixed integer 5 when applied to a change-mode subject as
' produced by PsChangeModeResolver. Exported via MEF as an IElementResolver, it registers one
' action_noparam flagged Constant. The action's CanHandle accepts only zero-parameter accesses,
' and Execute writes the integer onto the accessor and marks it resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Convert To Bitmap Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psConvertToBitmapResolver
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
			Return "psConvertToBitmap"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			' This is the same id that PsChangeModeResolver sets as its Result's TypeId and lists
			' in ResultTypeIds.
			Return PhotoshopPsChangeModeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pschangemode.psconverttobitmap"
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

			' Any access that passes parameters returns False.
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

			' Every accepted access gives 5, whatever the scope or context; each of the seven
			' psConvertTo resolvers returns a different integer from 1 to 7.
			Dim res As Result = IntegerType.Result(5)
			accessor.result = res
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
