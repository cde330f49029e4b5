' Resolves the psAllCaps element to the fixed integer 2. It applies to a subject of the case type,
' which is the type PsCaseResolver yields. The Export attribute lets MEF composition discover the
' class as an IElementResolver. InitializeMetadata registers a single action_noparam. That
' action's CanHandle admits only accesses where Has0Params is true, and its Execute writes the
' constant onto the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' All Caps Resolver
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psAllCapsResolver
	Inherits AbstractPhotoshopResolver

	Public Sub New()
		MyBase.New()
	End Sub

	Protected Overrides Sub InitializeMetadata()
		Dim adef As action_noparam
		' Flagged Constant, unlike the action in PsCaseResolver, which uses None.
		adef = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(adef)
	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psAllCaps"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsCaseType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pscase.psallcaps"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			' Returning the shared Id keeps the instance TypeId and the static identifier equal.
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

			' Nothing from resolver, scope or context is read, so every accepted access yields
			' integer 2.
			Dim res As Result = IntegerType.Result(2)
			accessor.result = res
			accessor.resolved = True
			Return accessor.result

		End Function

	End Class


End Class
