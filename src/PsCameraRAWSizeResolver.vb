' Resolves the PsCameraRAWSize type name as a zero-argument member of the Photoshop subject.
' Exported through MEF as an IElementResolver, the class registers one action. That action refuses
' any access that carries parameters and otherwise answers with an empty Result tagged with the
' camera-RAW-size type id.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

#Region "PsCameraRAWSizeResolver"
<Export(GetType(IElementResolver))>
Public Class PsCameraRAWSizeResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		' None, as with the other type-level resolvers; the integer value resolvers pass Constant
		' instead.
		_actions.Add(New action_noparam(ResolverActionAttributes.None))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsCameraRAWSize"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return PhotoshopPsCameraRAWSizeType.Id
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
			Return "photoshop.pscamerarawsize"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "pscamerarawsize"
		End Get
	End Property

#End Region

#Region "action_noparam"
	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsCameraRAWSizeType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			Dim res As New Result
				' Only the type id is set on the Result; no value is attached. The Result is
				' stored on the accessor before resolved is set, and the returned object is that
				' same stored Result.
				res.TypeId = PhotoshopPsCameraRAWSizeType.Id
			accessor.result = res
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class
#End Region

End Class
#End Region
