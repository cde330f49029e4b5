' Resolves PsCase on a Photoshop-typed subject to a value of the case type, which is the subject
' type that psAllCaps, psNormalCase and psSmallCaps accept. The class is exported through MEF as
' an IElementResolver and registers one action_noparam in InitializeMetadata. That action accepts
' only accesses where Has0Params is true and produces a Result tagged with the case type id.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Case Resolver (Change Case)
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsCaseResolver
	Inherits AbstractPhotoshopResolver

	Public Sub New()
		MyBase.New()
	End Sub

	Protected Overrides Sub InitializeMetadata()
		Dim adef As action_noparam
		' Uses None, whereas the case constant resolvers register their actions as Constant.
		adef = New action_noparam(ResolverActionAttributes.None)
		_actions.Add(adef)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PsCase"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsCaseType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pscase"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "pscase"
		End Get
	End Property

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("noparam", _
			  attributes, _
			  PhotoshopType.Id, _
			  PhotoshopPsCaseType.Id)

		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, _
		  ByVal scope As Scope, _
		  ByVal context As ElementContext, _
		  ByVal accessor As ElementAccessor) _
		  As Boolean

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

			' Only TypeId is set, so the Result holds a type tag and no payload.
			Dim res As New Result
			res.TypeId = PhotoshopPsCaseType.Id
			accessor.result = res
			' The accessor ends up holding the Result and flagged resolved, and the method returns
			' that same object.
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
