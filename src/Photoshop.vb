' Registers script-element resolvers for Photoshop enumeration types and their members. Each one
' is exported through MEF under the IElementResolver contract, so a composition container can
' collect them all. Two shapes appear. A type resolver has the Photoshop root type as its subject,
' and its only action returns an empty Result tagged with the enumeration's type id. A member
' resolver has that enumeration type as its subject and returns a fixed integer flagged as
' constant. Chaining the two gives lookups such as PsTextType then psPointText, which yields 1;
' every action accepts only parameterless accessors and writes its result back into the accessor
' before returning it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop
#Region "PsTargaBitsPerPixels Type"
''' Represents a resolver for the photoshop's object PsTargaBitsPerPixels type. 
<Export(GetType(IElementResolver))> _
Public Class PsTargaBitsPerPixelsResolver
	Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Nesting lets every resolver in this file declare its own action_noparam under the same name
	''' without a clash, and it ties each action to one resolver.
	''' </summary>
	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' Registers the action under the key "noparam" with the Photoshop root as its subject
			' and the enumeration type as its result. SubjectTypeIds and ResultTypeIds below
			' return the same two ids.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsTargaBitsPerPixelsType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Only the bare name is accepted. An accessor that carries parameters, such as
			' PsTargaBitsPerPixels(1), makes this return False, so this action does not claim it.
			If accessor.Has0Params Then Return True

			Return False
		End Function

		''' <summary>
		''' Ignores scope and context; the only input it touches is the accessor, which it updates
		''' in place.
		''' </summary>
		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' The Result carries no value, only a type id. It acts as a typed handle for a member
			' access that follows it.
			Dim rst As Result = New Result()
			rst.TypeId = PhotoshopPsTargaBitsPerPixelsType.Id
			' The result is stored on the accessor and resolved is set before returning, so the
			' accessor and the return value refer to the same Result object.
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' Passing 0 sets no attribute flags, unlike the member resolvers that pass Constant; this
		' result has no value that could be treated as constant.
		Dim act As action_noparam = New action_noparam(0)
		' _actions is inherited from AbstractPhotoshopResolver. This is the resolver's only
		' action, so an accessor it rejects gets no other chance within this resolver.
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			' The display name keeps its mixed case, while Id and ImageKeys below are all
			' lowercase.
			Return "PsTargaBitsPerPixels"
		End Get
	End Property

	''' <summary>
	''' Despite the plural name, this returns one type id: the enumeration type that this resolver
	''' produces.
	''' </summary>
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsTargaBitsPerPixelsType.Id
		End Get
	End Property

	''' <summary>
	''' The single subject type this resolver applies to, which is the Photoshop root type rather
	''' than another enumeration.
	''' </summary>
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	''' <summary>
	''' Declared Shared so the id can be read without an instance; TypeId below returns the same
	''' string for instance callers.
	''' </summary>
	Public Shared ReadOnly Property Id As String
		Get
			' Ids are lowercase dot paths, with an enumeration placed directly under photoshop.
			' Member ids add one more segment, as in photoshop.pstexttype.pspointtext.
			Return "photoshop.pstargabitsperpixels"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			' The image key for an enumeration is its own lowercase name, while every member
			' resolver in this file uses the shared key constant.
			Return "pstargabitsperpixels"
		End Get
	End Property
End Class
#End Region

#Region "psAdobeEveryLine Type"
''' Represents a resolver for the photoshop's object psAdobeEveryLine type. 
<Export(GetType(IElementResolver))> _
Public Class psAdobeEveryLineResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' The subject is the PsTextComposer enumeration type and the result is an integer.
			' This value is therefore reached from a PsTextComposer handle, not directly from the
			' Photoshop root.
			MyBase.New("noparam", attributes, PhotoshopPsTextComposerType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' The same zero-parameter rule applies. A form with arguments, such as
			' psAdobeEveryLine(1), gets False here.
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns the integer 2, the counterpart of psAdobeSingleLine's 1. For example,
			' PsTextComposer followed by psAdobeEveryLine evaluates to an integer Result holding
			' 2.
			Dim rst As Result = IntegerType.Result(2)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' Flagged Constant because Execute reads nothing from scope, context or the accessor's
		' contents and always yields 2.
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psAdobeEveryLine"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTextComposerType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' The id nests under photoshop.pstextcomposer, the id of the PsTextComposer type
			' resolver, by appending the lowercase member name.
			Return "photoshop.pstextcomposer.psadobeeveryline"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			' This key is shared by every member resolver in this file, whatever enumeration the
			' member belongs to.
			Return "constant"
		End Get
	End Property
End Class
#End Region

#Region "psAdobeSingleLine Type"
''' Represents a resolver for the photoshop's object psAdobeSingleLine type. 
<Export(GetType(IElementResolver))> _
Public Class psAdobeSingleLineResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' Same subject and result pairing as psAdobeEveryLine. Both are PsTextComposer members
			' and differ only in the integer that Execute returns.
			MyBase.New("noparam", attributes, PhotoshopPsTextComposerType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Yields 1; psAdobeEveryLine yields 2. Code that compares these two results therefore
			' sees distinct integers.
			Dim rst As Result = IntegerType.Result(1)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' Marked Constant: the value is fixed at 1 and never depends on the scope or context
		' passed to Execute.
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psAdobeSingleLine"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTextComposerType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' Lowercased from psAdobeSingleLine and placed under the PsTextComposer id; Name keeps
			' the mixed-case form.
			Return "photoshop.pstextcomposer.psadobesingleline"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property
End Class
#End Region

#Region "PsTextComposer Type"
''' Represents a resolver for the photoshop's object PsTextComposer type. 
<Export(GetType(IElementResolver))> _
Public Class PsTextComposerResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' The result type here, PhotoshopPsTextComposerType.Id, is the subject declared by the
			' psAdobeEveryLine and psAdobeSingleLine resolvers above, which links the enumeration
			' to its members.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsTextComposerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Rejects parameterized accessors, so PsTextComposer(0) is not resolved by this
			' action.
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Builds the typed empty handle. In PsTextComposer then psAdobeSingleLine, the chain
			' goes from the root to this handle and then to the integer 1.
			Dim rst As Result = New Result()
			rst.TypeId = PhotoshopPsTextComposerType.Id
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' No flags, because the handle carries no value.
		Dim act As action_noparam = New action_noparam(0)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsTextComposer"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsTextComposerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' The parent path for both text-composer member ids above.
			Return "photoshop.pstextcomposer"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			' The lowercase name is used as the image key, following the other type resolvers.
			Return "pstextcomposer"
		End Get
	End Property
End Class
#End Region

#Region "psParagraphText Type"
''' Represents a resolver for the photoshop's object psParagraphText type. 
<Export(GetType(IElementResolver))> _
Public Class psParagraphTextResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' A member of the PsTextType enumeration, with subject PhotoshopPsTextTypeType.Id and
			' an integer result.
			MyBase.New("noparam", attributes, PhotoshopPsTextTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Parameterized forms return False and fall through.
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns 2; psPointText below returns 1, so the two text types map to distinct
			' integers.
			Dim rst As Result = IntegerType.Result(2)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' Constant, since the integer is hard-coded in Execute.
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psParagraphText"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTextTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' Extends PsTextTypeResolver's id photoshop.pstexttype by the lowercase member name.
			Return "photoshop.pstexttype.psparagraphtext"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property
End Class
#End Region

#Region "psPointText Type"
''' Represents a resolver for the photoshop's object psPointText type. 
<Export(GetType(IElementResolver))> _
Public Class psPointTextResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' Same subject and result pairing as psParagraphText, so both are PsTextType members.
			MyBase.New("noparam", attributes, PhotoshopPsTextTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns 1. For example, PsTextType followed by psPointText resolves to an integer
			' Result holding 1.
			Dim rst As Result = IntegerType.Result(1)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' Marked Constant like every other member resolver in this file.
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psPointText"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTextTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' The member segment pspointtext sits under the pstexttype parent id.
			Return "photoshop.pstexttype.pspointtext"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property
End Class
#End Region

#Region "PsTextType Type"
''' Represents a resolver for the photoshop's object PsTextType type. 
<Export(GetType(IElementResolver))> _
Public Class PsTextTypeResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' Declares PhotoshopPsTextTypeType.Id as its result, the type that
			' psParagraphTextResolver and psPointTextResolver take as their subject.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsTextTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Only the bare name PsTextType is handled.
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Only the type id is set; no integer is attached until a member lookup follows.
			Dim rst As Result = New Result()
			rst.TypeId = PhotoshopPsTextTypeType.Id
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' No attribute flags are set for this type handle.
		Dim act As action_noparam = New action_noparam(0)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsTextType"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsTextTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' The parent id for the two text-type member ids.
			Return "photoshop.pstexttype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "pstexttype"
		End Get
	End Property
End Class
#End Region

#Region "psBlocksTexture Type"
''' Represents a resolver for the photoshop's object psBlocksTexture type. 
<Export(GetType(IElementResolver))> _
Public Class psBlocksTextureResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' One of five PsTextureType members in this file, numbered 1 through 5: blocks 1,
			' canvas 2, frosted 3, tiny lens 4, texture file 5.
			MyBase.New("noparam", attributes, PhotoshopPsTextureTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' A bare name is required; psBlocksTexture(2) is rejected with False.
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns 1, the lowest of the five texture values.
			Dim rst As Result = IntegerType.Result(1)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' Constant, since Execute returns the literal 1 regardless of its inputs.
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psBlocksTexture"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTextureTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' Nested under photoshop.pstexturetype, the PsTextureType resolver's id.
			Return "photoshop.pstexturetype.psblockstexture"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property
End Class
#End Region

#Region "psCanvasTexture Type"
''' Represents a resolver for the photoshop's object psCanvasTexture type. 
<Export(GetType(IElementResolver))> _
Public Class psCanvasTextureResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' Subject and result match the other texture members, so this one differs only in its
			' value and names.
			MyBase.New("noparam", attributes, PhotoshopPsTextureTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns 2. For example, PsTextureType followed by psCanvasTexture resolves to an
			' integer Result holding 2.
			Dim rst As Result = IntegerType.Result(2)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' Marked Constant, because the value is fixed.
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psCanvasTexture"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTextureTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' Lowercase member name appended to the texture type's id.
			Return "photoshop.pstexturetype.pscanvastexture"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property
End Class
#End Region

#Region "psFrostedTexture Type"
''' Represents a resolver for the photoshop's object psFrostedTexture type. 
<Export(GetType(IElementResolver))> _
Public Class psFrostedTextureResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' A PsTextureType member with an integer result.
			MyBase.New("noparam", attributes, PhotoshopPsTextureTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns 3, between canvas at 2 and tiny lens at 4.
			Dim rst As Result = IntegerType.Result(3)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		' Constant flag, because the value never varies.
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psFrostedTexture"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTextureTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' The member segment psfrostedtexture sits under pstexturetype.
			Return "photoshop.pstexturetype.psfrostedtexture"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property
End Class
#End Region

#Region "psTextureFile Type"
''' Represents a resolver for the photoshop's object psTextureFile type. 
<Export(GetType(IElementResolver))> _
Public Class psTextureFileResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' Same texture subject and integer result as the other four texture members.
			MyBase.New("noparam", attributes, PhotoshopPsTextureTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns 5, the highest texture value here, even though this region comes before
			' psTinyLensTexture with 4. The order of regions in the file does not follow the
			' numeric order.
			Dim rst As Result = IntegerType.Result(5)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		' Constant, since the integer is fixed in Execute.
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psTextureFile"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTextureTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' The member id is built from the parent id plus the lowercase name.
			Return "photoshop.pstexturetype.pstexturefile"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property
End Class
#End Region

#Region "PsTextureType Type"
''' Represents a resolver for the photoshop's object PsTextureType type. 
<Export(GetType(IElementResolver))> _
Public Class PsTextureTypeResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' Declares PhotoshopPsTextureTypeType.Id as its result, the subject of all five
			' texture member resolvers.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsTextureTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Handles the bare name only.
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' A typed handle with no value, which lets a texture member lookup follow it.
			Dim rst As Result = New Result()
			rst.TypeId = PhotoshopPsTextureTypeType.Id
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' No flags, as with the other type resolvers.
		Dim act As action_noparam = New action_noparam(0)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsTextureType"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsTextureTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' The parent id shared by the five texture member ids.
			Return "photoshop.pstexturetype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "pstexturetype"
		End Get
	End Property
End Class
#End Region

#Region "psTinyLensTexture Type"
''' Represents a resolver for the photoshop's object psTinyLensTexture type. 
<Export(GetType(IElementResolver))> _
Public Class psTinyLensTextureResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' Subject PhotoshopPsTextureTypeType.Id and an integer result, like the other texture
			' members.
			MyBase.New("noparam", attributes, PhotoshopPsTextureTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns 4, just below psTextureFile's 5.
			Dim rst As Result = IntegerType.Result(4)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' Constant, because the value does not depend on scope or context.
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psTinyLensTexture"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTextureTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' The member segment pstinylenstexture sits under the texture type id.
			Return "photoshop.pstexturetype.pstinylenstexture"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property
End Class
#End Region

#Region "psNoTIFFCompression Type"
''' Represents a resolver for the photoshop's object psNoTIFFCompression type. 
<Export(GetType(IElementResolver))> _
Public Class psNoTIFFCompressionResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' A member of the PsTiffEncodingType enumeration, with an integer result.
			MyBase.New("noparam", attributes, PhotoshopPsTiffEncodingTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Rejects accessors that carry parameters.
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns 1. For example, PsTiffEncodingType followed by psNoTIFFCompression evaluates
			' to 1.
			Dim rst As Result = IntegerType.Result(1)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' Marked Constant, because the integer is hard-coded.
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psNoTIFFCompression"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTiffEncodingTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' Placed under photoshop.pstiffencodingtype, the encoding type resolver's id.
			Return "photoshop.pstiffencodingtype.psnotiffcompression"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "constant"
		End Get
	End Property
End Class
#End Region

#Region "PsTiffEncodingType Type"
''' Represents a resolver for the photoshop's object PsTiffEncodingType type. 
<Export(GetType(IElementResolver))> _
Public Class PsTiffEncodingTypeResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' Declares PhotoshopPsTiffEncodingTypeType.Id as its result, the subject of the
			' psNoTIFFCompression and psTiffJPEG resolvers.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsTiffEncodingTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			' Only the bare name is resolved here.
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Tags the empty Result with the TIFF encoding type id so that an encoding member
			' lookup can follow it.
			Dim rst As Result = New Result()
			rst.TypeId = PhotoshopPsTiffEncodingTypeType.Id
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		' No attribute flags are set for this handle.
		Dim act As action_noparam = New action_noparam(0)
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "PsTiffEncodingType"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsTiffEncodingTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' The parent id for the TIFF encoding member ids.
			Return "photoshop.pstiffencodingtype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			Return "pstiffencodingtype"
		End Get
	End Property
End Class
#End Region

#Region "psTiffJPEG Type"
''' Represents a resolver for the photoshop's object psTiffJPEG type. 
<Export(GetType(IElementResolver))> _
Public Class psTiffJPEGResolver
	Inherits AbstractPhotoshopResolver

	Public Class action_noparam
		Inherits ElementResolverAction

		Public Sub New(attributes As ResolverActionAttributes)
			' Same subject and result pairing as psNoTIFFCompression.
			MyBase.New("noparam", attributes, PhotoshopPsTiffEncodingTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then Return True

			Return False
		End Function

		Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
			' Returns 3. The two PsTiffEncodingType values defined here are 1 and 3, so code
			' comparing them should not assume consecutive numbers.
			Dim rst As Result = IntegerType.Result(3)
			accessor.result = rst
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Protected Overrides Sub InitializeMetadata()
		Dim act As action_noparam = New action_noparam(ResolverActionAttributes.Constant)
		' Constant, since Execute ignores its inputs and returns 3.
		_actions.Add(act)
	End Sub

	Public Overrides ReadOnly Property Name As String
		Get
			Return "psTiffJPEG"
		End Get
	End Property

	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsTiffEncodingTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id As String
		Get
			' The member segment pstiffjpeg sits under the TIFF encoding type's id.
			Return "photoshop.pstiffencodingtype.pstiffjpeg"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys As String
		Get
			' Uses the shared member image key constant.
			Return "constant"
		End Get
	End Property
End Class
#End Region
