' Makes PsByteOrderType reachable as a parameterless member of the Photoshop subject. MEF picks
' the class up through its Export as an IElementResolver, and InitializeMetadata registers the
' single noparam action. That action accepts a call only when it has no arguments and resolves it
' to a Result holding nothing but the byte-order type id. The subject and result ids the action
' passes to its base constructor are the ones the resolver reports, so both describe one
' signature.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


#Region "PsByteOrderTypeResolver"
<Export(GetType(IElementResolver))>
Public Class PsByteOrderTypeResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		' Flagged None rather than Constant because the result is a typed placeholder;
		' psIBMByteOrderResolver and psMacOSByteOrderResolver take this type id as their subject.
		_actions.Add(New action_noparam(ResolverActionAttributes.None))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsByteOrderType"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsByteOrderTypeType.Id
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
			Return "photoshop.psbyteordertype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "psbyteordertype"
		End Get
	End Property

#End Region

#Region "action_noparam"
	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsByteOrderTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim res As New Result
				res.TypeId = PhotoshopPsByteOrderTypeType.Id
			accessor.result = res
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
#End Region

End Class
#End Region
