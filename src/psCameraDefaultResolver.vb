' Exposes psCameraDefault as a named integer constant under the PsCameraRAWSettingsType subject.
' The MEF-exported resolver registers one noparam action flagged Constant. That action handles
' only parameterless accesses and always resolves them to integer 0. It stores that integer on the
' accessor, which is then marked resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

#Region "psCameraDefaultResolver"
<Export(GetType(IElementResolver))>
Public Class psCameraDefaultResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psCameraDefault"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The subject is the type id that PsCameraRAWSettingsTypeResolver returns from the
			' Photoshop subject, so the lookup runs from Photoshop to PsCameraRAWSettingsType to
			' psCameraDefault.
			Return PhotoshopPsCameraRAWSettingsTypeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.pscamerarawsettingstype.pscameradefault"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property

	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopPsCameraRAWSettingsTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' A literal 0 is returned regardless of scope and context, and the access still counts
			' as resolved.
			accessor.result = IntegerType.Result(0)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region
