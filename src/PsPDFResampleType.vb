' Declares script resolvers that expose Photoshop PDF option constants as integers: six members of
' the encoding type, four of the resample type and four of the standard type. It also declares one
' resolver each for the resample type and the standard type themselves. Each of the sixteen
' classes is exported to MEF as an IElementResolver. When its InitializeMetadata runs, each class
' adds one nested zero-argument action to the inherited _actions collection. A member resolver
' names an enum type Id as its subject and IntegerType as its result, and its action writes a
' fixed integer into the ElementAccessor. A type resolver names PhotoshopType as its subject and
' returns a Result whose TypeId is the same Id the member resolvers give as their subject, so both
' kinds depend on those shared Id strings.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute from System.ComponentModel.Composition publishes this class under the
''' IElementResolver contract, so a MEF container can compose it without a direct reference.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPDFJPEGMEDLOWResolver
Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Builds this resolver's only action and adds it to the inherited _actions collection. The
	''' member resolvers pass the SupportsIntellisense flag here, while the two type resolvers pass
	''' Nothing.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	''' <summary>
	''' Nesting keeps this action private to its outer resolver by name, so every class here can
	''' reuse action_noparam. The base constructor takes the action name, the attributes, then the
	''' subject Id and the result Id. These are the same pair the outer class reports from
	''' SubjectTypeIds and ResultTypeIds.
	''' </summary>
	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFEncodingTypeType.Id, IntegerType.Id)
		End Sub

		''' <summary>
		''' Accepts the access only when accessor.Has0Params is true and returns False for any other
		''' shape, so the constant cannot be invoked with an argument list. The resolver, scope and
		''' context parameters are not read.
		''' </summary>
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Uses only the accessor. It builds an IntegerType result holding 7, stores it in
		''' accessor.result and sets resolved to True. It then returns that same stored object, so
		''' the value can be read either from the return value or from the accessor.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(7)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	''' <summary>
	''' Name keeps the mixed-case spelling, while Id below is a separate lowercase literal, so
	''' renaming a constant means editing both strings.
	''' </summary>
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFJPEGMEDLOW"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFEncodingTypeType.Id
		End Get
	End Property

	''' <summary>
	''' Shared, so the key can be read without an instance. It is the lowercased Name appended to
	''' the "photoshop.pspdfencodingtype." prefix that all six encoding members share.
	''' </summary>
	Public Shared ReadOnly Property Id() As String
		Get
			Return "photoshop.pspdfencodingtype.pspdfjpegmedlow"
		End Get
	End Property

	''' <summary>
	''' Forwards to the Shared Id, so instance and static lookups give the same key.
	''' </summary>
	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	''' <summary>
	''' Every member resolver in this file returns "constant" here, while the two type resolvers
	''' return a key of their own.
	''' </summary>
	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

<Export(GetType(IElementResolver))> _
Public Class psPDFJPEGMEDResolver
Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Same registration as the JPEGMEDLOW resolver. Only the integer in Execute and the two
	''' identifying strings differ.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFEncodingTypeType.Id, IntegerType.Id)
		End Sub

		''' <summary>
		''' Like every action in the file, it declines any accessor that is not zero-parameter, so
		''' psPDFJPEGMED with arguments is not handled by this class.
		''' </summary>
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Yields 6, one below the JPEGMEDLOW value. Encoding values follow declaration order as 7,
		''' 6, 2, 0, 3, 1, so read each value from its Execute rather than inferring it from
		''' position.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(6)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFJPEGMED"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFEncodingTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Differs from the JPEGMEDLOW key only by the missing "low" ending. All sixteen Id
			' literals in this file are distinct.
			Return "photoshop.pspdfencodingtype.pspdfjpegmed"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

<Export(GetType(IElementResolver))> _
Public Class psPDFJPEGResolver
Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()

		' Registers one action under the encoding type, the third of six encoding members declared
		' here.
		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFEncodingTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 2, wrapped by IntegerType.Result. This matches the IntegerType.Id given both in
		''' ResultTypeIds and to the action's base constructor.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(2)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFJPEG"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFEncodingTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Lowercased Name after the encoding prefix: "psPDFJPEG" becomes "pspdfjpeg".
			Return "photoshop.pspdfencodingtype.pspdfjpeg"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

''' <summary>
''' Member resolver whose action produces 0 for the encoding type.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPDFNoneResolver
Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			' The subject and result passed here must agree with SubjectTypeIds and ResultTypeIds
			' below, since both carry the same two Ids.
			MyBase.New("noparam", attributes, PhotoshopPsPDFEncodingTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 0. psNoResample and psNoStandard also return 0, so once resolved the integers
		''' are equal, and only the subject type each resolver declares tells those constants apart.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(0)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFNone"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFEncodingTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' The key ends in "pspdfnone", mirroring Name in lowercase.
			Return "photoshop.pspdfencodingtype.pspdfnone"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

<Export(GetType(IElementResolver))> _
Public Class psPDFZip4BitResolver
Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Encoding member whose action yields 3.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFEncodingTypeType.Id, IntegerType.Id)
		End Sub

		''' <summary>
		''' True only for a zero-parameter accessor; every other accessor gets False.
		''' </summary>
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 3, while psPDFZip below returns 1. Each value is its own literal, not derived
		''' from the other.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(3)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFZip4Bit"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFEncodingTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Lowercased Name, including the digit, after the encoding prefix: "psPDFZip4Bit"
			' becomes "pspdfzip4bit".
			Return "photoshop.pspdfencodingtype.pspdfzip4bit"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

<Export(GetType(IElementResolver))> _
Public Class psPDFZipResolver
Inherits AbstractPhotoshopResolver

	''' <summary>
	''' The last encoding member in the file. Declarations after it switch the subject to the
	''' resample type.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFEncodingTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 1, which psPDFAverage and psPDFX1A2001 also produce under their own subject
		''' types.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(1)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFZip"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFEncodingTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' A prefix of the psPDFZip4Bit key, but a separate complete string, so the two keys
			' stay distinct.
			Return "photoshop.pspdfencodingtype.pspdfzip"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

''' <summary>
''' The first resample member. It has the same shape as the encoding resolvers, but both its action
''' and SubjectTypeIds name PhotoshopPsPDFResampleTypeType.Id.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psNoResampleResolver
Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			' Switches the subject to the resample type. The result stays IntegerType.
			MyBase.New("noparam", attributes, PhotoshopPsPDFResampleTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 0, the lowest resample value here.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(0)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psNoResample"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFResampleTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Begins with the same text as PsPDFResampleTypeResolver.Id followed by a dot. Every
			' resample member key uses this prefix.
			Return "photoshop.pspdfresampletype.psnoresample"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

<Export(GetType(IElementResolver))> _
Public Class psPDFAverageResolver
Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Resample member whose action yields 1.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFResampleTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 1. Across the file the resample values are 0 for psNoResample, 1 for
		''' psPDFAverage, 2 for psPDFSubSample and 3 for psPDFBicubic, although the classes are
		''' declared in another order.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(1)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFAverage"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFResampleTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Resample prefix plus "pspdfaverage", the lowercased Name.
			Return "photoshop.pspdfresampletype.pspdfaverage"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

<Export(GetType(IElementResolver))> _
Public Class psPDFBicubicResolver
Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Resample member whose action yields 3.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFResampleTypeType.Id, IntegerType.Id)
		End Sub

		''' <summary>
		''' Like the other actions, it accepts only a zero-parameter accessor.
		''' </summary>
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 3, the highest resample value in this file.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(3)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFBicubic"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFResampleTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Traced as "photoshop.pspdfresampletype" + "." + "pspdfbicubic", the type key
			' extended by the lowercased Name.
			Return "photoshop.pspdfresampletype.pspdfbicubic"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

''' <summary>
''' Resolves the resample type itself rather than a member. Its subject is PhotoshopType and its
''' result is the resample type, the reverse of the member resolvers, which take the resample type
''' as their subject.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsPDFResampleTypeResolver
Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()

		' Passes Nothing rather than ResolverActionAttributes.SupportsIntellisense, so this action
		' does not receive that flag value.
		Dim action_noparam As New action_noparam(Nothing)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			' Subject and result are reversed compared with the members: PhotoshopType comes in
			' and PhotoshopPsPDFResampleTypeType.Id goes out.
			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPDFResampleTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Creates a new Result and assigns only its TypeId, so no integer is set here. That TypeId
		''' equals the SubjectTypeIds of psNoResample, psPDFAverage, psPDFBicubic and
		''' psPDFSubSample.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As New Result()
			actionResult.TypeId = PhotoshopPsPDFResampleTypeType.Id
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PsPDFResampleType"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsPDFResampleTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' The bare type key. Each resample member's Id extends it with a dot and the member's
			' lowercased Name.
			Return "photoshop.pspdfresampletype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			' Returns a type-specific key instead of "constant". It is the final segment of Id.
			Return "pspdfresampletype"
		End Get
	End Property

End Class

''' <summary>
''' Declared after PsPDFResampleTypeResolver, yet tied to the resample type only through the Id in
''' SubjectTypeIds and in its action's constructor.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPDFSubSampleResolver
Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFResampleTypeType.Id, IntegerType.Id)
		End Sub

		''' <summary>
		''' Returns True only when Has0Params holds, as every action here does.
		''' </summary>
		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 2, between psPDFAverage (1) and psPDFBicubic (3).
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(2)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFSubSample"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFResampleTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Resample prefix plus "pspdfsubsample".
			Return "photoshop.pspdfresampletype.pspdfsubsample"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

''' <summary>
''' Starts the standard-type members. They follow the same pattern with
''' PhotoshopPsPDFStandardTypeType.Id as subject.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psNoStandardResolver
Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			' The subject becomes the standard type. The result is still IntegerType.
			MyBase.New("noparam", attributes, PhotoshopPsPDFStandardTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 0. This is the third resolver here to yield 0, after psPDFNone and psNoResample.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(0)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psNoStandard"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFStandardTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Begins with PsPDFStandardTypeResolver.Id and a dot, the prefix shared by the four
			' standard members.
			Return "photoshop.pspdfstandardtype.psnostandard"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

''' <summary>
''' Type resolver for the standard type. It mirrors PsPDFResampleTypeResolver, with PhotoshopType as
''' subject and the standard type as result.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsPDFStandardTypeResolver
Inherits AbstractPhotoshopResolver

	Protected Overrides Sub InitializeMetadata()

		' Like the other type resolver, passes Nothing where the members pass
		' SupportsIntellisense.
		Dim action_noparam As New action_noparam(Nothing)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPDFStandardTypeType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns a new Result tagged only with the standard type Id. That Id is the subject
		''' declared by psNoStandard, psPDFX1A2001, psPDFX1A2003 and psPDFX32002.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As New Result()
			actionResult.TypeId = PhotoshopPsPDFStandardTypeType.Id
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "PsPDFStandardType"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return PhotoshopPsPDFStandardTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' The bare type key that the four standard member Ids extend.
			Return "photoshop.pspdfstandardtype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			' Type-specific key, the last segment of Id, used here instead of "constant".
			Return "pspdfstandardtype"
		End Get
	End Property

End Class

<Export(GetType(IElementResolver))> _
Public Class psPDFX1A2001Resolver
Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Standard member whose action yields 1.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFStandardTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 1. psPDFX1A2003 returns 2 and psPDFX32002 returns 3.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(1)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFX1A2001"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFStandardTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Standard prefix plus "pspdfx1a2001", the lowercased Name.
			Return "photoshop.pspdfstandardtype.pspdfx1a2001"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

<Export(GetType(IElementResolver))> _
Public Class psPDFX1A2003Resolver
Inherits AbstractPhotoshopResolver

	''' <summary>
	''' Standard member whose action yields 2.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFStandardTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 2, one above psPDFX1A2001.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(2)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFX1A2003"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFStandardTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Differs from the psPDFX1A2001 key only in its last digit, and the two keys remain
			' distinct.
			Return "photoshop.pspdfstandardtype.pspdfx1a2003"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			Return "constant"
		End Get
	End Property

End Class

<Export(GetType(IElementResolver))> _
Public Class psPDFX32002Resolver
Inherits AbstractPhotoshopResolver

	''' <summary>
	''' The last resolver in the file. It is a standard member whose action yields 3.
	''' </summary>
	Protected Overrides Sub InitializeMetadata()

		Dim action_noparam As New action_noparam(ResolverActionAttributes.SupportsIntellisense)
		_actions.Add(action_noparam)

	End Sub

	Class action_noparam
		Inherits ElementResolverAction
		Public Sub New(ByVal attributes As ResolverActionAttributes)

			MyBase.New("noparam", attributes, PhotoshopPsPDFStandardTypeType.Id, IntegerType.Id)
		End Sub

		Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
			If accessor.Has0Params Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Returns 3, the highest standard value here. As everywhere in this file, the number is a
		''' literal handed straight to IntegerType.Result without any computation.
		''' </summary>
		Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
			Dim actionResult As Result = IntegerType.Result(3)
			accessor.result = actionResult
			accessor.resolved = True
			Return accessor.result
		End Function
	End Class

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "psPDFX32002"
		End Get
	End Property
	Public Overrides ReadOnly Property ResultTypeIds() As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds() As String
		Get
			Return PhotoshopPsPDFStandardTypeType.Id
		End Get
	End Property

	Public Shared ReadOnly Property Id() As String
		Get
			' Standard prefix plus "pspdfx32002", the lowercased Name.
			Return "photoshop.pspdfstandardtype.pspdfx32002"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId() As String
		Get
			Return Id
		End Get
	End Property

	Public Overrides ReadOnly Property ImageKeys() As String
		Get
			' Like every other member resolver, it reports "constant" as its ImageKeys.
			Return "constant"
		End Get
	End Property

End Class
