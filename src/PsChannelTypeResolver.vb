' Resolves PsChannelType on a Photoshop-typed subject to a Result of the channel-type type,
' carrying that type id and no value. It is exported via MEF as an IElementResolver, and
' InitializeMetadata registers one action_noparam flagged None. The action's CanHandle accepts
' only accesses with Has0Params true. Its Execute builds the Result, stores it on the accessor,
' marks it resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Channel Type Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsChannelTypeResolver
	Inherits AbstractPhotoshopResolver

	Public Sub New()
		MyBase.New()
	End Sub

	Protected Overrides Sub InitializeMetadata()
		Dim adef As action_noparam
		adef = New action_noparam(ResolverActionAttributes.None)
		_actions.Add(adef)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PsChannelType"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			' The result type id declared here matches the id set on the Result in Execute, so the
			' declared and produced types agree.
			Return PhotoshopPsChannelTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pschanneltype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "pschanneltype"
		End Get
	End Property

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("noparam", _
			  attributes, _
			  PhotoshopType.Id, _
			  PhotoshopPsChannelTypeType.Id)

		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
		  ByVal scope As Scope, _
		  ByVal context As ElementContext, _
		  ByVal accessor As ElementAccessor) _
		  As Boolean

			' Accesses with parameters are refused.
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
			res.TypeId = PhotoshopPsChannelTypeType.Id
			accessor.result = res
			' The resolved flag is set only after result is in place.
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
