' Registers a set of element resolvers, exported through MEF as IElementResolver, that expose four
' families of integer constants: constrain type, font type, security text color and security text
' position. Each family has one family resolver, whose subject is PhotoshopType.Id and whose
' result is the family type id, and several constant resolvers, whose subject is that family type
' id and whose result is IntegerType.Id. A lookup therefore passes from the root subject to a
' typed family value, then from that value to a plain integer. Every resolver adds exactly one
' parameterless action in InitializeMetadata. That action accepts only accessors without
' parameters, stores a Result on the accessor, marks it resolved and returns that same Result.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' Allowed values for Constrain image to integer width and height constants
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psConstrainHeightResolver : Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Name keeps the mixed-case form, while Id further down is a separate lowercase dotted key.
    ''' Renaming a constant means editing both strings, because nothing derives one from the other.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psConstrainHeight"
        End Get
    End Property

	''' <summary>
	''' ResultTypeIds and SubjectTypeIds repeat the two ids passed to the action's base constructor,
	''' subject first and then result. The resolver and its action both describe the same step, from
	''' a PsGalleryConstrainType value to an integer.
	''' </summary>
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
    ''' Procedure 128 - 2
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base constructor takes the action name "noparam", the attributes passed in, the
            ' subject type id and the result type id, in that order. The last two must stay equal
            ' to the enclosing resolver's SubjectTypeIds and ResultTypeIds, or the resolver and
            ' its only action will disagree.
            MyBase.New("noparam", attributes, PhotoshopPsGalleryConstrainTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only an access with no parameters. This resolver registers no other action,
            ' so an access that carries arguments is not handled by anything in this class.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Height maps to 2 and width maps to 1. The summary "Procedure 128 - 2" pairs the
            ' attributes value from InitializeMetadata with this returned integer, so a change to
            ' either number should be mirrored in that summary.
            Dim res As Result = IntegerType.Result(2)
            accessor.result = res
            ' The result is assigned before the resolved flag is set. The method then returns the
            ' accessor's field rather than the local, so the caller receives the same Result that
            ' stays on the accessor.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' The literal 128 is passed as the ResolverActionAttributes argument. Every constant
        ' resolver in this file passes 128, and every family resolver passes 0. The action_noparam
        ' named here is this class's own nested type, because each resolver declares a nested
        ' class with the same name.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' Each constant Id is its family Id, here "photoshop.psgalleryconstraintype", followed
			' by a dot and the lowercase constant name. The key therefore sits directly under the
			' family resolver's Id.
			Return "photoshop.psgalleryconstraintype.psconstrainheight"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			' TypeId forwards to the shared Id, so the same key is available without an instance
			' and through the overridden member.
			Return Id
		End Get
	End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Constant resolvers all return the image key "constant", whereas family resolvers
            ' return their own lowercase family name.
            Return "constant"
        End Get
    End Property

End Class
''' <summary>
''' Allowed values for Constrain image to integer width and height constants
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psConstrainWidthResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The second member of the constrain family; its structure mirrors
            ' psConstrainHeightResolver except for the name, the Id and the returned integer.
            Return "psConstrainWidth"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	''' <summary>
	''' The subject is the constrain family type. This resolver therefore applies to the typed
	''' Result produced by PsGalleryConstrainTypeResolver, not to the root subject.
	''' </summary>
	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			Return PhotoshopPsGalleryConstrainTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 1
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' Uses the same subject and result ids as the height constant. The two actions differ
            ' only in the value their Execute returns.
            MyBase.New("noparam", attributes, PhotoshopPsGalleryConstrainTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Same parameter rule as the height action: a call that carries any parameters makes
            ' this return False.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Width yields 1, matching its summary "Procedure 128 - 1". The constrain family shown
            ' here therefore covers the values 1 and 2.
            Dim res As Result = IntegerType.Result(1)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' Each call appends a fresh action instance to _actions without checking for an existing
        ' one, so calling this twice would leave two identical actions in the list.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' Same dotted scheme as the height constant; only the final segment differs.
			Return "photoshop.psgalleryconstraintype.psconstrainwidth"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

    ''' <summary>
    ''' Marked as a constant, like every value resolver in this file.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

End Class

''' <summary>
''' Constrain image to integer width and height
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class PsGalleryConstrainTypeResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' This is the constrain family resolver. Its name matches the family type rather than
            ' a single value.
            Return "PsGalleryConstrainType"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' The direction is reversed compared with the constants. The result is the family type
			' id and the subject is PhotoshopType.Id, so this resolver is the step from the root
			' subject into the constrain family.
			Return PhotoshopPsGalleryConstrainTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' PhotoshopType.Id is the subject for all four family resolvers in this file.
			Return PhotoshopType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 0 - NULL
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids appear here in the opposite order to the constant
            ' actions: PhotoshopType.Id is the subject and the constrain family type is the
            ' result.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsGalleryConstrainTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The family is reachable only without arguments; any parameters make this action
            ' decline.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Builds a Result that carries only a TypeId and sets no value. Its TypeId equals the
            ' SubjectTypeIds of psConstrainWidthResolver and psConstrainHeightResolver. For
            ' example, PsGalleryConstrainType gives a Result typed
            ' photoshop.psgalleryconstraintype, and psConstrainWidth applied to that subject gives
            ' integer 1.
            Dim psGalleryConstrainType As New Result
            psGalleryConstrainType.TypeId = PhotoshopPsGalleryConstrainTypeType.Id
            accessor.result = psGalleryConstrainType
            ' As with the constants, the accessor holds the Result before it is flagged as
            ' resolved, and the returned object is that stored Result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' The attributes value here is 0, which matches the summary "Procedure 0 - NULL" and
        ' differs from the 128 used by the constants.
        Dim a As New action_noparam(0)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' The family Id has no trailing segment. Each constant Id in this family starts with
			' this exact string plus a dot.
			Return "photoshop.psgalleryconstraintype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The image key is the family Id without its leading "photoshop." segment, rather than
            ' "constant".
            Return "psgalleryconstraintype"
        End Get
    End Property

End Class

''' <summary>
''' Font values
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psArialResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' Starts the font family, whose constants are psArial, psCourierNew, psHelvetica and
            ' psTimesNewRoman, with the values 1 to 4 in that order.
            Return "psArial"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The subject is the font family type. This resolver applies to the Result produced by
			' PsGalleryFontTypeResolver, not to the constrain family.
			Return PhotoshopPsGalleryFontTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 1
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGalleryFontTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Like every action in this file, it answers only parameterless access.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 1, the lowest value in the font family, which agrees with the summary
            ' "Procedure 128 - 1".
            Dim res As Result = IntegerType.Result(1)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' Passes the same 128 as the other constant resolvers. Only the value returned by Execute
        ' distinguishes the font constants.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' The prefix "photoshop.psgalleryfonttype" ties this constant to the font family Id
			' declared by PsGalleryFontTypeResolver.
			Return "photoshop.psgalleryfonttype.psarial"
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

End Class
''' <summary>
''' Font values
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psCourierNewResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The second font constant; the following three resolvers keep the same shape and
            ' continue the numbering.
            Return "psCourierNew"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Shares the font family subject with the other three font constants.
			Return PhotoshopPsGalleryFontTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 2
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGalleryFontTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any parameters on the accessor make this action decline.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 2, which sits between psArial (1) and psHelvetica (3) and matches the
            ' summary "Procedure 128 - 2".
            Dim res As Result = IntegerType.Result(2)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' As elsewhere, one call appends one action, and there is no guard against a repeated
        ' call.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' The lowercase form of Name, appended to the font family Id.
			Return "photoshop.psgalleryfonttype.pscouriernew"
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

End Class

''' <summary>
''' Font values
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class PsGalleryFontTypeResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The font family resolver, leading from the root subject to a typed font value.
            Return "PsGalleryFontType"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' The result type here is the subject type of all four font constants, which is what
			' links this resolver to them.
			Return PhotoshopPsGalleryFontTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Has the same root subject as the other family resolvers.
			Return PhotoshopType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 0 - NULL
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids are ordered root first, then family, the reverse of the
            ' font constant actions.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsGalleryFontTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The font family is resolved only without arguments.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Creates an empty Result tagged with the font family type id and sets no integer. For
            ' example, PsGalleryFontType followed by psHelvetica gives a Result of this type and
            ' then integer 3.
            Dim psGalleryFontType As New Result
            psGalleryFontType.TypeId = PhotoshopPsGalleryFontTypeType.Id
            accessor.result = psGalleryFontType
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' 0 as the attributes value, consistent with the other family resolvers and the "Procedure
        ' 0 - NULL" summary.
        Dim a As New action_noparam(0)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' The base key for the font constants; changing it would also require changing all
			' four constant Ids to keep the prefix consistent.
			Return "photoshop.psgalleryfonttype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The family image key, distinct from the "constant" key used by its values.
            Return "psgalleryfonttype"
        End Get
    End Property

End Class

''' <summary>
''' Font values
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psHelveticaResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The third font constant.
            Return "psHelvetica"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The subject is again the font family type.
			Return PhotoshopPsGalleryFontTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 3
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' Same ids as the other font actions; only the returned integer differs.
            MyBase.New("noparam", attributes, PhotoshopPsGalleryFontTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Parameterless access only.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 3, following psArial (1) and psCourierNew (2), in line with the summary
            ' "Procedure 128 - 3".
            Dim res As Result = IntegerType.Result(3)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' The constant attributes value 128 is used again.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' The font family Id plus the lowercase constant name.
			Return "photoshop.psgalleryfonttype.pshelvetica"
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

End Class
''' <summary>
''' Font values
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psTimesNewRomanResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The fourth and highest font constant.
            Return "psTimesNewRoman"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Subject is the font family type, shared with the three other font constants.
			Return PhotoshopPsGalleryFontTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 4
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGalleryFontTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An access with parameters is declined.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 4, the top of the 1 to 4 font range, matching the summary "Procedure 128 -
            ' 4".
            Dim res As Result = IntegerType.Result(4)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' Adds the single action, using the 128 attributes value.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' Follows the same prefix rule as the other font Ids.
			Return "photoshop.psgalleryfonttype.pstimesnewroman"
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

End Class

''' <summary>
''' Allowed values for Custom Text Color constants.
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psBlackTextResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' Starts the security text color family, whose values are psBlackText 1, psWhiteText 2
            ' and psCustomText 3.
            Return "psBlackText"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The subject is the security text color family type produced by
			' PsGallerySecurityTextColorTypeResolver.
			Return PhotoshopPsGallerySecurityTextColorTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 1
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextColorTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Declines any parameterised access.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 1, matching its summary "Procedure 128 - 1"; black is the first value in
            ' this family.
            Dim res As Result = IntegerType.Result(1)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' The attributes value 128 is shared by all constants.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' Prefixed with the text color family Id "photoshop.psgallerysecuritytextcolortype".
			Return "photoshop.psgallerysecuritytextcolortype.psblacktext"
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

End Class
''' <summary>
''' Allowed values for Custom Text Color constants.
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psCustomTextResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The custom text color constant, the last value of its family.
            Return "psCustomText"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Has the same family subject as psBlackText and psWhiteText.
			Return PhotoshopPsGallerySecurityTextColorTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 3
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextColorTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Parameterless access only.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 3, after black (1) and white (2), which agrees with the summary "Procedure
            ' 128 - 3".
            Dim res As Result = IntegerType.Result(3)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' Adds one action with attributes 128.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' The text color family Id followed by the lowercase constant name.
			Return "photoshop.psgallerysecuritytextcolortype.pscustomtext"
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

End Class

''' <summary>
''' Allowed values for Custom Text Color constants.
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class PsGallerySecurityTextColorTypeResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The text color family resolver, bridging the root subject and the three color
            ' constants.
            Return "PsGallerySecurityTextColorType"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' Returns the text color family type id, which the three color constants use as their
			' subject.
			Return PhotoshopPsGallerySecurityTextColorTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The root subject, as in the other family resolvers.
			Return PhotoshopType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 0 - NULL
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' The root type comes first and the family type second, mirroring the other family
            ' actions.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsGallerySecurityTextColorTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Resolved only when no parameters are supplied.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The Result carries only the text color family TypeId and no integer. For example, a
            ' following psWhiteText lookup on it yields 2.
            Dim psGallerySecurityTextColorType As New Result
            psGallerySecurityTextColorType.TypeId = PhotoshopPsGallerySecurityTextColorTypeType.Id
            accessor.result = psGallerySecurityTextColorType
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' 0 for the attributes, as in every family resolver.
        Dim a As New action_noparam(0)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' The prefix shared by psBlackText, psWhiteText and psCustomText.
			Return "photoshop.psgallerysecuritytextcolortype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The family image key rather than "constant".
            Return "psgallerysecuritytextcolortype"
        End Get
    End Property

End Class

''' <summary>
''' Allowed values for Custom Text Color constants.
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psWhiteTextResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The white text color constant.
            Return "psWhiteText"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The subject is the text color family type.
			Return PhotoshopPsGallerySecurityTextColorTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 2
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextColorTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Declines parameterised access.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 2, the middle value of the color family, matching its summary "Procedure 128
            ' - 2".
            Dim res As Result = IntegerType.Result(2)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' The single action uses attributes 128.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' Built from the color family Id in the same way as its sibling constants.
			Return "photoshop.psgallerysecuritytextcolortype.pswhitetext"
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

End Class

''' <summary>
''' Allowed values for Custom Text Position constants.
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psCenteredResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' Starts the security text position family. Its values in this file are psCentered 1,
            ' psLowerLeft 3 and psLowerRight 5, which are not consecutive.
            Return "psCentered"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The subject is the text position family type, produced by
			' PsGallerySecurityTextPositionTypeResolver.
			Return PhotoshopPsGallerySecurityTextPositionTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 1
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextPositionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Parameterless access only.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 1, the lowest position value here, in line with the summary "Procedure 128 -
            ' 1".
            Dim res As Result = IntegerType.Result(1)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' Uses the same 128 attributes value as all the other constants.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' Prefixed with "photoshop.psgallerysecuritytextpositiontype".
			Return "photoshop.psgallerysecuritytextpositiontype.pscentered"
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

End Class

''' <summary>
''' Allowed values for Custom Text Position constants.
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class PsGallerySecurityTextPositionTypeResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The text position family resolver.
            Return "PsGallerySecurityTextPositionType"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			' The family type id that psCentered, psLowerLeft and psLowerRight take as their
			' subject.
			Return PhotoshopPsGallerySecurityTextPositionTypeType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The root subject shared by all four family resolvers.
			Return PhotoshopType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 0 - NULL
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' Ordered root first and family second, like the other family actions.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsGallerySecurityTextPositionTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' An access with parameters is declined.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The Result is tagged only with the position family type and holds no value. For
            ' example, psLowerRight applied to it afterwards yields 5.
            Dim psGallerySecurityTextPositionType As New Result
            psGallerySecurityTextPositionType.TypeId = PhotoshopPsGallerySecurityTextPositionTypeType.Id
            accessor.result = psGallerySecurityTextPositionType
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' 0 for the attributes, matching "Procedure 0 - NULL".
        Dim a As New action_noparam(0)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' The base key for the three position constant Ids.
			Return "photoshop.psgallerysecuritytextpositiontype"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The image key is the family Id without its leading "photoshop." segment.
            Return "psgallerysecuritytextpositiontype"
        End Get
    End Property

End Class

''' <summary>
''' Allowed values for Custom Text Position constants.
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psLowerLeftResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The lower-left position constant.
            Return "psLowerLeft"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' The subject is the position family type.
			Return PhotoshopPsGallerySecurityTextPositionTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 3
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextPositionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Parameterless access only.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 3, which falls between psCentered (1) and psLowerRight (5) and matches the
            ' summary "Procedure 128 - 3".
            Dim res As Result = IntegerType.Result(3)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' Adds one action with attributes 128.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' The position family Id plus the lowercase name.
			Return "photoshop.psgallerysecuritytextpositiontype.pslowerleft"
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

End Class
''' <summary>
''' Allowed values for Custom Text Position constants.
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class psLowerRightResolver : Inherits AbstractPhotoshopResolver

    Public Overrides ReadOnly Property Name As String
        Get
            ' The lower-right position constant, the highest position value in this file.
            Return "psLowerRight"
        End Get
    End Property

	Public Overrides ReadOnly Property ResultTypeIds As String
		Get
			Return IntegerType.Id
		End Get
	End Property

	Public Overrides ReadOnly Property SubjectTypeIds As String
		Get
			' Shares the position family subject with psCentered and psLowerLeft.
			Return PhotoshopPsGallerySecurityTextPositionTypeType.Id
		End Get
	End Property

    ''' <summary>
    ''' Procedure 128 - 5
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction

        Sub New(ByVal attributes As ResolverActionAttributes)
            ' Uses the same subject and result ids as the other position actions.
            MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextPositionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any parameters make this action decline.
            If accessor.Has0Params = True Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 5, the largest value produced anywhere in this file, matching its summary
            ' "Procedure 128 - 5".
            Dim res As Result = IntegerType.Result(5)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
    Protected Overrides Sub InitializeMetadata()
        ' The last registration in this file, again with attributes 128.
        Dim a As New action_noparam(128)
        _actions.Add(a)
    End Sub

    Public Shared ReadOnly Property Id As String
		Get
			' Follows the same dotted prefix rule as every other constant Id.
			Return "photoshop.psgallerysecuritytextpositiontype.pslowerright"
		End Get
	End Property

	Public Overrides ReadOnly Property TypeId As String
		Get
			Return Id
		End Get
	End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Marked as a constant, like all the value resolvers above.
            Return "constant"
        End Get
    End Property

End Class
