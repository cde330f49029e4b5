' Registers a Photoshop "MultiFileDCS" resolver, exported through MEF as an IElementResolver, that
' reads the MultiFileDCS setting from DCS 2 save options. Its single action is selected when the
' previous step's result has the DCS2 save options type. Execute then wraps the value read from
' that result's object as a Boolean result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

<Export(GetType(IElementResolver))>
Public Class MultiFileDCSResolver
	Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()

		Dim action1 As New action_dcs2_saveoptions_multifiledcs(ResolverActionAttributes.None)
		_actions.Add(action1)

	End Sub

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "MultiFileDCS"
		End Get
	End Property
	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopDCS2_SaveOptionsType.Id
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return BooleanType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.multifiledcs"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "multifiledcs"
		End Get
	End Property


	Public Class action_dcs2_saveoptions_multifiledcs
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("dcs2_saveoptions", attributes, PhotoshopDCS2_SaveOptionsType.Id, BooleanType.Id)
		End Sub
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			' Matches only DCS2 save options, the one type named in SubjectTypeIds.
			If (accessor.prev.result.TypeId = PhotoshopDCS2_SaveOptionsType.Id) Then
				Return True
			Else
				Return False
			End If
		End Function
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim parent = accessor.prev.result.Obj
			' The property is read, not set; its value is wrapped as a BooleanType result, and the
			' accessor is marked resolved.
			Dim obj = parent.MultiFileDCS
			accessor.result = BooleanType.Result(obj)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
End Class
