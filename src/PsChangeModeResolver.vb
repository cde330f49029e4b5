' Resolves PsChangeMode on a Photoshop-typed subject to a value of the change-mode type. That type
' is the subject type of the psConvertTo resolvers: Bitmap, CMYK, Grayscale, IndexedColor, Lab,
' MultiChannel and RGB. Exported via MEF as an IElementResolver, it registers one action_noparam
' in InitializeMetadata. That action handles only zero-parameter accesses and returns a Result
' that carries only the change-mode type id.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Change Mode Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsChangeModeResolver
	Inherits AbstractPhotoshopResolver

	Public Sub New()
		MyBase.New()
	End Sub

	Protected Overrides Sub InitializeMetadata()
		Dim adef As action_noparam
		' None here, while each psConvertTo resolver registers with Constant.
		adef = New action_noparam(ResolverActionAttributes.None)
		_actions.Add(adef)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PsChangeMode"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsChangeModeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pschangemode"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "pschangemode"
		End Get
	End Property

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("noparam", _
			  attributes, _
			  PhotoshopType.Id, _
			  PhotoshopPsChangeModeType.Id)

		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
		  ByVal scope As Scope, _
		  ByVal context As ElementContext, _
		  ByVal accessor As ElementAccessor) _
		  As Boolean

			' An access with any parameters falls through to False.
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

			Dim res As New Result
			' No value is attached; the type id is the same one the psConvertTo resolvers list in
			' SubjectTypeIds.
			res.TypeId = PhotoshopPsChangeModeType.Id
			accessor.result = res
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
