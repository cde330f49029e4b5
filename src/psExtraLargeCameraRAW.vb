Imports System.ComponentModel.Composition
Imports cyrevan.script.common

#Region "psExtraLargeCameraRAWResolver"
''' <summary>
''' A constant member of PsCameraRAWSize, kept in the same file as the large and maximum sizes.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psExtraLargeCameraRAWResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		' Adds the one Constant action this class defines, and the nested action_noparam supplies
		' both the match test and the value.
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			' Name and Id spell the same member, Id in lowercase, so renaming one requires
			' changing the other.
			Return "psExtraLargeCameraRAW"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' Matches the IntegerType.Id given to the action's base constructor and the
			' IntegerType.Result returned by Execute.
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The subject is the size enumeration; without it, the name would not resolve under
			' PsCameraRAWSize.
			Return PhotoshopPsCameraRAWSizeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			' This is "photoshop.pscamerarawsize" with the lowercased Name appended.
			Return "photoshop.pscamerarawsize.psextralargecameraraw"
		End Get
	End Property

	''' <summary>
	''' Returns the shared Id so the instance and shared identifiers cannot diverge.
	''' </summary>
	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			' All three size constants in this file report the same image key.
			Return "constant"
		End Get
	End Property

	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' The subject and result type ids here duplicate SubjectTypeIds and ResultTypeIds
			' above, and changing one without the other would make the action disagree with its
			' resolver.
			MyBase.New("noparam", attributes, PhotoshopPsCameraRAWSizeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Only the bare name matches; any argument makes CanHandle return False.
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' In this file the values rise with the size names: large 3, extra large 4, maximum 5.
			accessor.result = IntegerType.Result(4)
			' Marking the accessor resolved alongside storing the result lets the caller take the
			' value from the accessor as well as from the return.
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region


#Region "psLargeCameraRAWResolver"
''' <summary>
''' Same shape as psExtraLargeCameraRAWResolver; only name, Id and value differ.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLargeCameraRAWResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		' Registers one Constant action, exactly as psExtraLargeCameraRAWResolver does.
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psLargeCameraRAW"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Shares the size enumeration id with the other two classes in this file.
			Return PhotoshopPsCameraRAWSizeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			' The suffix is psLargeCameraRAW lowercased, following the same rule as the other Ids
			' here.
			Return "photoshop.pscamerarawsize.pslargecameraraw"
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
			MyBase.New("noparam", attributes, PhotoshopPsCameraRAWSizeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Accepts only the bare name, mirroring the other size constants.
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' 3 is one below psExtraLargeCameraRAW.
			accessor.result = IntegerType.Result(3)
			' The result is set before resolved is flagged and is then returned unchanged.
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region


#Region "psMaximumCameraRAWResolver"
''' <summary>
''' Same shape as the other size constants, and it holds the highest value shown for this
''' enumeration.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psMaximumCameraRAWResolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		' Same single Constant action as the other two size resolvers.
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psMaximumCameraRAW"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' Declares an integer result, matching IntegerType.Result(5) in Execute.
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsCameraRAWSizeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			' This is the lowercased Name after the size enumeration prefix, like
			' psLargeCameraRAWResolver.Id.
			Return "photoshop.pscamerarawsize.psmaximumcameraraw"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			' Same pattern as the other TypeId properties: the shared Id returned unchanged.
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
			' The base arguments follow the same order as in the other action_noparam classes:
			' name, attributes, subject type id, result type id.
			MyBase.New("noparam", attributes, PhotoshopPsCameraRAWSizeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			' Any argument list reaches this line and rejects the match.
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' 5 is one above psExtraLargeCameraRAW.
			accessor.result = IntegerType.Result(5)
			accessor.resolved = True
			' Returns the same object just stored on accessor.result.
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region
