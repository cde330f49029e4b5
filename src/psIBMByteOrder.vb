' Provides two integer constants, psIBMByteOrder and psMacOSByteOrder, under the PsByteOrderType
' subject that PsByteOrderTypeResolver yields from the Photoshop subject. Each is a separate
' MEF-exported IElementResolver with one noparam action flagged Constant. The action handles only
' accesses without parameters. It writes a fixed IntegerType result to the accessor before marking
' it resolved. The two classes share no runtime state and differ only in name, id and value.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

#Region "psIBMByteOrderResolver"
<Export(GetType(IElementResolver))>
Public Class psIBMByteOrderResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psIBMByteOrder"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Both resolvers here take the byte-order type id as their subject, which is also the
			' result id of PsByteOrderTypeResolver.
			Return PhotoshopPsByteOrderTypeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			' The lower-cased Name appended to the "photoshop.psbyteordertype." prefix; TypeId
			' returns this same string.
			Return "photoshop.psbyteordertype.psibmbyteorder"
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
			' Subject before result: the byte-order type goes in and an integer comes out.
			MyBase.New("noparam", attributes, PhotoshopPsByteOrderTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' psIBMByteOrder with no arguments resolves to integer 1.
			accessor.result = IntegerType.Result(1)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region


#Region "psMacOSByteOrderResolver"
''' <summary>
''' Mirrors psIBMByteOrderResolver line for line except for the name, id and value.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psMacOSByteOrderResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psMacOSByteOrder"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsByteOrderTypeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psbyteordertype.psmacosbyteorder"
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
			MyBase.New("noparam", attributes, PhotoshopPsByteOrderTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Zero parameters is the only accepted form, so psMacOSByteOrder(x) fails CanHandle.
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Resolves to 2, which keeps the two byte-order constants distinct: 1 for
			' psIBMByteOrder and 2 for psMacOSByteOrder.
			accessor.result = IntegerType.Result(2)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region
