' Supplies five named integer constants under the PsBMPDepthType subject, one resolver class per
' constant. Each class is exported through MEF as an IElementResolver, reports IntegerType as its
' result and PhotoshopPsBMPDepthTypeType as its subject, and registers one noparam action flagged
' Constant. The action's CanHandle accepts only accesses with no parameters. Execute stores a
' fixed IntegerType result on the accessor, marks it resolved and returns it. The classes share no
' state and differ only in name, id and the integer returned, so a new constant needs a copied
' class with those three changed.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

#Region "psBMP_R5G6B5Resolver"
''' <summary>
''' Name is the identifier a script uses, and Id is "photoshop.psbmpdepthtype." followed by that
''' name in lower case; for example, psBMP_R5G6B5 becomes photoshop.psbmpdepthtype.psbmp_r5g6b5.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBMP_R5G6B5Resolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		' Constant is passed here, where the type-level resolvers pass None.
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psBMP_R5G6B5"
		End Get
	End Property

	''' <summary>
	''' ResultTypeIds is IntegerType.Id, so these members evaluate to plain integers rather than to
	''' a Photoshop type.
	''' </summary>
	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The subject is the depth type itself, so these names are looked up as members of
			' PsBMPDepthType and not of the Photoshop subject.
			Return PhotoshopPsBMPDepthTypeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			' TypeId returns this string unchanged, so the shared Id and the instance TypeId
			' always agree.
			Return "photoshop.psbmpdepthtype.psbmp_r5g6b5"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			' Every constant resolver in this document returns the "constant" image key rather
			' than a key derived from its own name.
			Return "constant"
		End Get
	End Property

	Public Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)
			' Subject and result ids are passed in the order the resolver reports them: depth type
			' first, integer second.
			MyBase.New("noparam", attributes, PhotoshopPsBMPDepthTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Any access with parameters makes CanHandle false, so psBMP_R5G6B5(1) is not handled
			' by this action.
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The value is fixed: psBMP_R5G6B5 with no arguments resolves to
			' IntegerType.Result(62), whatever the scope or context.
			accessor.result = IntegerType.Result(62)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region


#Region "psBMP_R8G8B8Resolver"
''' <summary>
''' Same structure as psBMP_R5G6B5Resolver; only the name, id and returned integer differ.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBMP_R8G8B8Resolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psBMP_R8G8B8"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsBMPDepthTypeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psbmpdepthtype.psbmp_r8g8b8"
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
			MyBase.New("noparam", attributes, PhotoshopPsBMPDepthTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Same zero-parameter test as the other actions in this file.
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' psBMP_R8G8B8 resolves to 65; the resolver, scope and context arguments are not read.
			accessor.result = IntegerType.Result(65)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region


#Region "psBMP_X1R5G5B5Resolver"
''' <summary>
''' Same pattern again, here for psBMP_X1R5G5B5, with id photoshop.psbmpdepthtype.psbmp_x1r5g5b5.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBMP_X1R5G5B5Resolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psBMP_X1R5G5B5"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsBMPDepthTypeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psbmpdepthtype.psbmp_x1r5g5b5"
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
			MyBase.New("noparam", attributes, PhotoshopPsBMPDepthTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' psBMP_X1R5G5B5 yields 60, the smallest of the five depth values; the five are 60,
			' 62, 63, 65 and 66, so no two names share a value.
			accessor.result = IntegerType.Result(60)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region


#Region "psBMP_X4R4G4B4Resolver"
''' <summary>
''' Same pattern for psBMP_X4R4G4B4.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBMP_X4R4G4B4Resolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psBMP_X4R4G4B4"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsBMPDepthTypeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psbmpdepthtype.psbmp_x4r4g4b4"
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
			MyBase.New("noparam", attributes, PhotoshopPsBMPDepthTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Yields 63. Nothing else computes this number, so editing this literal is the only
			' change needed to alter what psBMP_X4R4G4B4 resolves to.
			accessor.result = IntegerType.Result(63)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region


#Region "psBMP_X8R8G8B8Resolver"
''' <summary>
''' Same pattern for psBMP_X8R8G8B8.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBMP_X8R8G8B8Resolver
	Inherits AbstractPhotoshopResolver


#Region "IElementResolver Metadata"
	Protected Overrides Sub InitializeMetadata()
		_actions.Add(New action_noparam(ResolverActionAttributes.Constant))
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psBMP_X8R8G8B8"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsBMPDepthTypeType.Id
		End Get
	End Property
#End Region

#Region "Public Members"
	Public Shared ReadOnly Property Id As String
		Get
			Return "photoshop.psbmpdepthtype.psbmp_x8r8g8b8"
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
			MyBase.New("noparam", attributes, PhotoshopPsBMPDepthTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Yields 66. As in the other four Execute methods, the result is written to
			' accessor.result before resolved is set, and the returned object is the one stored on
			' the accessor.
			accessor.result = IntegerType.Result(66)
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

#End Region

End Class
#End Region
