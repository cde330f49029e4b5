Imports System.ComponentModel.Composition
Imports cyrevan.script.common

#Region "psCustomSettingsResolver"
''' <summary>
''' A constant member of PsCameraRAWSettingsType, exported through MEF like every resolver here.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCustomSettingsResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	''' <summary>
	''' Registers the single action this class adds, marked Constant, so every resolution of this
	''' member is handled by the nested action_noparam below.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	''' <summary>
	''' Renaming this member also requires changing Id, which spells the same name in lowercase.
	''' </summary>
	Public Overrides ReadOnly Property Name As String
		Get
			Return "psCustomSettings"
		End Get
	End Property

	''' <summary>
	''' This must stay in step with the result type id passed in action_noparam's constructor and
	''' with the IntegerType.Result built in Execute.
	''' </summary>
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' It must match PsCameraRAWSettingsTypeResolver's result type so the member attaches
			' to that enumeration.
			Return PhotoshopPsCameraRAWSettingsTypeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			' This is "photoshop.pscamerarawsettingstype" with the lowercased Name appended.
			Return "photoshop.pscamerarawsettingstype.pscustomsettings"
		End Get
	End Property

	''' <summary>
	''' TypeId returns the shared Id, so a lookup through an instance and one through the class name
	''' yield the same string.
	''' </summary>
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

	''' <summary>
	''' Each resolver declares its own nested action_noparam, and because they are nested, the
	''' classes with the same name do not clash.
	''' </summary>
	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The base receives the action name, the attributes, the subject type id and the
			' result type id; the last two repeat SubjectTypeIds and ResultTypeIds of the outer
			' class.
			MyBase.New("noparam", attributes, PhotoshopPsCameraRAWSettingsTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Calls with arguments are rejected, so the constant is only usable by its bare name.
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' 2 follows psCameraDefault (0) and psSelectedImage (1) in this group.
			accessor.result = IntegerType.Result(2)
			' The value is stored on the accessor and flagged resolved as well as returned, so a
			' caller reading either the accessor or the return value sees the same integer.
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region


#Region "psSelectedImageResolver"
''' <summary>
''' Same shape as psCustomSettingsResolver, differing only in name, Id and value.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psSelectedImageResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		' Same registration as in psCustomSettingsResolver: one Constant action that takes no
		' arguments.
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psSelectedImage"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsCameraRAWSettingsTypeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			' Keep this in step with Name, since the suffix is psSelectedImage lowercased.
			Return "photoshop.pscamerarawsettingstype.psselectedimage"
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
			' A call with any arguments falls through to Return False.
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' 1 sits between psCameraDefault (0) and psCustomSettings (2).
			accessor.result = IntegerType.Result(1)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region
