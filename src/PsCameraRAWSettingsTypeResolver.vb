' Lets a script reach PsCameraRAWSettingsType on the Photoshop subject with no arguments. The MEF
' Export registers the class as an IElementResolver, InitializeMetadata adds one noparam action,
' and that action's CanHandle admits only zero-parameter accesses. Execute builds a Result whose
' only content is the camera-RAW-settings type id. It stores that Result on the accessor, marks
' the accessor resolved and returns the same object.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

#Region "PsCameraRAWSettingsTypeResolver"
<Export(GetType(IElementResolver))>
Public Class PsCameraRAWSettingsTypeResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		_actions.Add(New action_noparam(ResolverActionAttributes.None))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsCameraRAWSettingsType"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsCameraRAWSettingsTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pscamerarawsettingstype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "pscamerarawsettingstype"
		End Get
	End Property

#End Region

#Region "action_noparam"
	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' Base arguments are action name, attributes, subject id and result id, in that order;
			' the last two equal SubjectTypeIds and ResultTypeIds, so the action and its resolver
			' advertise the same signature.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsCameraRAWSettingsTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim res As New Result
				res.TypeId = PhotoshopPsCameraRAWSettingsTypeType.Id
			accessor.result = res
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
#End Region

End Class
#End Region
