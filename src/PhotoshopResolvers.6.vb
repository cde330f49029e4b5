' Supplies script-element resolvers that expose Photoshop enumerations and their members to the
' scripting layer. MEF finds each one because it is exported as IElementResolver. Type resolvers
' take a Photoshop subject and return a Result that carries only an enumeration's type id.
' Constant resolvers take that enumeration type as their subject and return a fixed integer. Each
' resolver registers a single nested action in InitializeMetadata: its CanHandle accepts only a
' parameterless access, and its Execute stores the Result on the accessor and marks it resolved.
' The type id links the two kinds, as photoshop.psforcedcolors prefixes
' photoshop.psforcedcolors.psweb.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' Constant resolver whose subject is a PhotoshopPsFileNamingTypeType value and whose member
''' psYyyymmdd always yields the integer 12. Without the Export attribute, MEF composition would not
''' discover the class and scripts could not reach the member.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psYyyymmddResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The single action this resolver registers. The base constructor receives the action name,
    ''' the attributes, the subject type id and the result type id. The last two repeat
    ''' SubjectTypeIds and ResultTypeIds below, so changing one without the other leaves the action
    ''' and its resolver describing different types.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsFileNamingTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only when the access carries zero parameters. A call written with arguments
        ''' is refused, so this action never produces a Result for it.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Builds the Result from the containing class's constant through IntegerType.Result. It
        ''' writes that Result to accessor.result, sets accessor.resolved, and then returns
        ''' accessor.result, so the return value and the accessor always hold the same object. The
        ''' resolver, scope and context arguments are not read.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psYyyymmdd)

            accessor.result = result
            ' Marking the accessor resolved is part of the contract: a caller that checks the flag
            ' instead of the return value would otherwise see the access as unanswered even though
            ' result was set.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Adds exactly one action to the inherited _actions collection. Constant resolvers pass
    ''' NoHints here, whereas the type resolvers in this file pass None.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    ''' <summary>
    ''' The member name as scripts spell it; its lower-cased form is the last segment of Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psYyyymmdd"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsFileNamingTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' Shared and Shadows, so the id can be read from the class without an instance; TypeId below
    ''' hands the same string to instance callers. It is the enumeration id
    ''' photoshop.psfilenamingtype followed by the lower-cased member name.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psfilenamingtype.psyyyymmdd"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every constant resolver here returns "constant", while each type resolver returns its own
    ''' lower-cased type name.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' The value passed to IntegerType.Result on every Execute. The nested action reads it directly
    ''' because a nested class can see the private members of its containing class.
    ''' </summary>
    Private Const psYyyymmdd As Integer = 12
End Class

''' <summary>
''' Constant resolver for the member psFontPreviewLarge of the PhotoshopPsFontPreviewTypeType
''' enumeration; it always yields 3.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psFontPreviewLargeResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the font-preview enumeration type and the result is IntegerType,
            ' matching SubjectTypeIds and ResultTypeIds of the outer class.
            MyBase.New("noparam", attributes, PhotoshopPsFontPreviewTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' A parameterless access is the only shape accepted; anything with parameters returns
        ''' False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Wraps the constant 3 in an integer Result, stores it on the accessor, flags the accessor
        ''' resolved and returns the stored Result.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psFontPreviewLarge)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' One NoHints action, identical in shape to the one registered by every other constant
    ''' resolver in the file.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psFontPreviewLarge"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsFontPreviewTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' Dotted id built from photoshop.psfontpreviewtype, which is PsFontPreviewTypeResolver.Id,
    ''' plus the member name in lower case.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psfontpreviewtype.psfontpreviewlarge"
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

    ''' <summary>
    ''' Within this enumeration None, Small, Medium and Large return 0, 1, 2 and 3 respectively, so
    ''' each member name maps to a distinct integer.
    ''' </summary>
    Private Const psFontPreviewLarge As Integer = 3
End Class

''' <summary>
''' Constant resolver for psFontPreviewMedium under the font-preview enumeration; Execute always
''' yields 2.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psFontPreviewMediumResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids passed here must stay in step with the SubjectTypeIds and
            ' ResultTypeIds properties of psFontPreviewMediumResolver.
            MyBase.New("noparam", attributes, PhotoshopPsFontPreviewTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Has0Params decides the whole answer: True for an access with no parameters, False
        ''' otherwise.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same flow as the other constant actions. Execute builds an integer Result from
        ''' psFontPreviewMedium, assigns it to accessor.result, sets accessor.resolved, and returns
        ''' it.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psFontPreviewMedium)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Registers the single parameterless action with NoHints attributes.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psFontPreviewMedium"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsFontPreviewTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' Shared id photoshop.psfontpreviewtype.psfontpreviewmedium; TypeId exposes it per instance.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psfontpreviewtype.psfontpreviewmedium"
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

    ''' <summary>
    ''' The value 2 sits between Small at 1 and Large at 3 in this group.
    ''' </summary>
    Private Const psFontPreviewMedium As Integer = 2
End Class

''' <summary>
''' Constant resolver for psFontPreviewNone; the integer it yields is 0.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psFontPreviewNoneResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Registered against the font-preview enumeration as subject and IntegerType as
            ' result.
            MyBase.New("noparam", attributes, PhotoshopPsFontPreviewTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Rejects any access that carries parameters.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Execute yields IntegerType.Result(0) for this member. A zero value is still a real
        ''' Result: resolved is set to True exactly as for the other members.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psFontPreviewNone)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' One action only, so a parameterised access to psFontPreviewNone has no action that accepts
    ''' it.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psFontPreviewNone"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsFontPreviewTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' Lower-cased member name appended to the enumeration id photoshop.psfontpreviewtype.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psfontpreviewtype.psfontpreviewnone"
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

    ''' <summary>
    ''' Zero is the lowest value in this group; Small, Medium and Large follow at 1, 2 and 3.
    ''' </summary>
    Private Const psFontPreviewNone As Integer = 0
End Class

''' <summary>
''' Constant resolver for psFontPreviewSmall; it always yields 1.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psFontPreviewSmallResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject PhotoshopPsFontPreviewTypeType.Id, result IntegerType.Id, as declared again
            ' in the outer properties.
            MyBase.New("noparam", attributes, PhotoshopPsFontPreviewTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only the zero-parameter form of the access.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns the integer Result for 1 after recording it on the accessor and marking the
        ''' accessor resolved.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psFontPreviewSmall)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Adds the lone NoHints action to _actions.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psFontPreviewSmall"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsFontPreviewTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' Id follows the enumeration-id-plus-member pattern:
    ''' photoshop.psfontpreviewtype.psfontpreviewsmall.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psfontpreviewtype.psfontpreviewsmall"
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

    ''' <summary>
    ''' Value 1, one above psFontPreviewNone and one below psFontPreviewMedium.
    ''' </summary>
    Private Const psFontPreviewSmall As Integer = 1
End Class

''' <summary>
''' Type resolver: an access named PsFontPreviewType on a Photoshop subject yields a Result typed as
''' the font-preview enumeration. That Result is then the subject on which the four psFontPreview
''' constant resolvers above operate.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsFontPreviewTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers one action with ResolverActionAttributes.None, unlike the NoHints used by the
    ''' constant resolvers. This override appears before Name and the nested class, but member order
    ''' in the class has no effect.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam1 = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsFontPreviewType"
        End Get
    End Property

    ''' <summary>
    ''' The subject is PhotoshopType.Id and the result is the enumeration's type id, the reverse
    ''' direction of the constant actions, whose subject is the enumeration type.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsFontPreviewTypeType.Id)
        End Sub

        ''' <summary>
        ''' As with the constants, only a parameterless access is accepted.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Produces a new, otherwise empty Result whose only set field is TypeId, so the value
        ''' carries a type but no data. Setting TypeId is what allows the constant resolvers to
        ''' match on this Result as their subject.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = New Script.Common.Result
            result.TypeId = PhotoshopPsFontPreviewTypeType.Id

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' The enumeration type id, returned here as the result, equals the SubjectTypeIds of
    ''' psFontPreviewNone, Small, Medium and Large.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsFontPreviewTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' Base of the dotted ids used by the font-preview constants: each of them is this string plus
    ''' "." and the member name in lower case.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psfontpreviewtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Returns the lower-cased type name instead of "constant", the one ImageKeys difference
    ''' between type and constant resolvers.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psfontpreviewtype"
        End Get
    End Property

End Class

''' <summary>
''' Constant resolver for psBlackWhite under the forced-colors enumeration; it always yields 2.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psBlackWhiteResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject id here is PhotoshopPsForcedColorsType.Id, not a name ending in TypeType
            ' as in the other groups. It must stay equal to the result id of
            ' PsForcedColorsResolver for the chain to connect.
            MyBase.New("noparam", attributes, PhotoshopPsForcedColorsType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Only a zero-parameter access is handled.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Stores IntegerType.Result(2) on the accessor, marks it resolved and returns it.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psBlackWhite)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' The single NoHints action for this member.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBlackWhite"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsForcedColorsType.Id
        End Get
    End Property
    ''' <summary>
    ''' photoshop.psforcedcolors is PsForcedColorsResolver.Id; psblackwhite is appended.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psforcedcolors.psblackwhite"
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

    ''' <summary>
    ''' Forced-colors members in this file return 1 for NoForced, 2 for BlackWhite, 3 for Primaries
    ''' and 4 for Web.
    ''' </summary>
    Private Const psBlackWhite As Integer = 2
End Class

''' <summary>
''' Type resolver that turns a PsForcedColors access on a Photoshop subject into a Result typed as
''' the forced-colors enumeration, the subject used by psBlackWhite, psNoForced, psPrimaries and
''' psWeb.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsForcedColorsResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One action, attributes None, added to the inherited collection.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam1 = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsForcedColors"
        End Get
    End Property

    ''' <summary>
    ''' The subject is PhotoshopType and the result is the forced-colors type id, matching
    ''' SubjectTypeIds and ResultTypeIds of the outer class.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsForcedColorsType.Id)
        End Sub

        ''' <summary>
        ''' Parameters make the access unhandled here.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Creates a Result holding only TypeId = PhotoshopPsForcedColorsType.Id; no integer or
        ''' other value is attached.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = New Script.Common.Result
            result.TypeId = PhotoshopPsForcedColorsType.Id

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' This id equals the subject id of each forced-colors constant resolver.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsForcedColorsType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' Prefix of every forced-colors constant id in this file.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psforcedcolors"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Lower-cased type name used as the image key, as for the other type resolvers.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psforcedcolors"
        End Get
    End Property

End Class

''' <summary>
''' Constant resolver for psNoForced under the forced-colors enumeration; it always yields 1.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psNoForcedResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Forced-colors subject, IntegerType result.
            MyBase.New("noparam", attributes, PhotoshopPsForcedColorsType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Zero parameters required.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same store-flag-return sequence as the sibling actions, with the value 1.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psNoForced)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Single NoHints action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNoForced"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsForcedColorsType.Id
        End Get
    End Property
    ''' <summary>
    ''' Enumeration id photoshop.psforcedcolors followed by psnoforced.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psforcedcolors.psnoforced"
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

    ''' <summary>
    ''' The lowest value in the forced-colors group; nothing in this group maps to 0.
    ''' </summary>
    Private Const psNoForced As Integer = 1
End Class

''' <summary>
''' Constant resolver for psPrimaries; it always yields 3.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPrimariesResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids mirror SubjectTypeIds and ResultTypeIds below.
            MyBase.New("noparam", attributes, PhotoshopPsForcedColorsType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts a parameterless access only.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Execute yields IntegerType.Result(3) and leaves the accessor marked resolved.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psPrimaries)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Registers the lone NoHints action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPrimaries"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsForcedColorsType.Id
        End Get
    End Property
    ''' <summary>
    ''' photoshop.psforcedcolors.psprimaries, the enumeration id plus the member name.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psforcedcolors.psprimaries"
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

    ''' <summary>
    ''' Value 3, between BlackWhite at 2 and Web at 4.
    ''' </summary>
    Private Const psPrimaries As Integer = 3
End Class

''' <summary>
''' Constant resolver for psWeb; it always yields 4, the highest value in the forced-colors group.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psWebResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Registered for the forced-colors type as subject and IntegerType as result.
            MyBase.New("noparam", attributes, PhotoshopPsForcedColorsType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' False for any access with parameters.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Records the integer Result for 4 on the accessor before returning it.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psWeb)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' One NoHints action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psWeb"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsForcedColorsType.Id
        End Get
    End Property
    ''' <summary>
    ''' Enumeration id photoshop.psforcedcolors plus psweb.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psforcedcolors.psweb"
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

    ''' <summary>
    ''' Value 4, one above psPrimaries.
    ''' </summary>
    Private Const psWeb As Integer = 4
End Class

''' <summary>
''' Type resolver for the format-options enumeration: a parameterless PsFormatOptionsType access on
''' a Photoshop subject yields a Result typed as that enumeration, the subject of
''' psStandardBaseline, psOptimizedBaseline and psProgressive.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsFormatOptionsTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Adds a single action with attributes None.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam1 = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action_noparam1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsFormatOptionsType"
        End Get
    End Property

    ''' <summary>
    ''' The subject is PhotoshopType.Id and the result is PhotoshopPsFormatOptionsTypeType.Id.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsFormatOptionsTypeType.Id)
        End Sub

        ''' <summary>
        ''' Parameterless accesses only.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' The returned Result has only its TypeId set, so later resolution depends on the type
        ''' alone, not on any stored value.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = New Script.Common.Result
            result.TypeId = PhotoshopPsFormatOptionsTypeType.Id

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Equal to the subject id of the three format-options constant resolvers.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsFormatOptionsTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' Prefix shared by the format-options constant ids.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psformatoptionstype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Image key is the lower-cased type name, not "constant".
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psformatoptionstype"
        End Get
    End Property

End Class

''' <summary>
''' Constant resolver for psOptimizedBaseline under the format-options enumeration; it always yields
''' 2.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psOptimizedBaselineResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Format-options subject, IntegerType result, as the outer properties also declare.
            MyBase.New("noparam", attributes, PhotoshopPsFormatOptionsTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Zero parameters or nothing.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Stores IntegerType.Result(2), sets resolved and returns the stored Result.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psOptimizedBaseline)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Single NoHints action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psOptimizedBaseline"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsFormatOptionsTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' photoshop.psformatoptionstype followed by psoptimizedbaseline.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psformatoptionstype.psoptimizedbaseline"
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

    ''' <summary>
    ''' Format-options members map StandardBaseline, OptimizedBaseline and Progressive to 1, 2 and
    ''' 3.
    ''' </summary>
    Private Const psOptimizedBaseline As Integer = 2
End Class

''' <summary>
''' Constant resolver for psProgressive; it always yields 3.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psProgressiveResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids match this resolver's SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsFormatOptionsTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Only the no-argument form is handled.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Integer Result for 3, written to the accessor and flagged resolved.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psProgressive)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' One NoHints action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psProgressive"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsFormatOptionsTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' Enumeration id plus psprogressive.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psformatoptionstype.psprogressive"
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

    ''' <summary>
    ''' Highest value in the format-options group.
    ''' </summary>
    Private Const psProgressive As Integer = 3
End Class

''' <summary>
''' Constant resolver for psStandardBaseline; it always yields 1.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psStandardBaselineResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Registered under the format-options type with an integer result.
            MyBase.New("noparam", attributes, PhotoshopPsFormatOptionsTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' False whenever the access has parameters.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Builds IntegerType.Result(1), stores it, marks the accessor resolved and returns it.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psStandardBaseline)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Single NoHints action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psStandardBaseline"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsFormatOptionsTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' photoshop.psformatoptionstype.psstandardbaseline, the enumeration id plus the member name.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psformatoptionstype.psstandardbaseline"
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

    ''' <summary>
    ''' Lowest value in the format-options group, one below psOptimizedBaseline.
    ''' </summary>
    Private Const psStandardBaseline As Integer = 1
End Class

''' <summary>
''' Constant resolver for psConstrainBoth; its subject is PhotoshopPsGalleryConstrainTypeType and it
''' always yields 3.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psConstrainBothResolver
    Inherits AbstractPhotoshopResolver

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the gallery-constrain enumeration type and the result is IntegerType;
            ' both must match the outer properties.
            MyBase.New("noparam", attributes, PhotoshopPsGalleryConstrainTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a zero-parameter access.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same sequence as every constant action: build the integer Result, store it, set
        ''' resolved, return it.
        ''' </summary>
        Public Overrides Function Execute(resolver As Script.Common.IElementResolver, scope As Script.Common.Scope, context As Script.Common.ElementContext, accessor As Script.Common.ElementAccessor) As Object
            Dim result As Script.Common.Result

            result = IntegerType.Result(psConstrainBoth)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Registers one NoHints action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_1 As New action_noparam(ResolverActionAttributes.NoHints)
        _actions.Add(action_1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psConstrainBoth"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsGalleryConstrainTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' Dotted id with photoshop.psgalleryconstraintype as the enumeration segment and
    ''' psconstrainboth as the member.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Id As String
        Get
            Return "photoshop.psgalleryconstraintype.psconstrainboth"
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

    ''' <summary>
    ''' The value 3 returned for this member.
    ''' </summary>
    Private Const psConstrainBoth As Integer = 3
End Class
