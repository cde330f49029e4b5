' Defines script element resolvers for three enumerations: picture package text type, PICT bits
' per pixel and PICT compression. Each enumeration has a group resolver whose subject is
' PhotoshopType and whose one parameterless action returns a Result that carries only the group's
' type id and no value. Member resolvers take that group type as their subject and return a fixed
' integer built by IntegerType.Result. Resolution therefore runs in two steps: the group element
' first, then a member element on the group marker, which yields the integer. Every class is
' exported through MEF as IElementResolver, and each one registers its action in
' InitializeMetadata.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

'-----------------------------------------------------------------------------
' Type resolvers
'-----------------------------------------------------------------------------

#Region "PsPicturePackageTextType"
''' <summary>
''' The MEF Export attribute publishes this class under the IElementResolver contract, so a
''' composition container that imports that contract discovers it without a hand-written list. Each
''' class below carries the same attribute; a resolver without it is never found.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsPicturePackageTextTypeResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Key of the group. Every member resolver's Id extends it with a dot and the member name, for
    ''' example photoshop.pspicturepackagetexttype.pscaptiontext, so renaming this key means
    ''' renaming all six member keys too.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspicturepackagetexttype"
        End Get
    End Property
    ''' <summary>
    ''' Registers the only action. The None flag means the result is not a fixed value, unlike the
    ''' member resolvers of this group, which all pass ConstantValue.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub
    ''' <summary>
    ''' Script-facing name in mixed case. Id and ImageKeys use the lowercase form of the same word.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsPicturePackageTextType"
        End Get
    End Property
    ''' <summary>
    ''' The group type returned here is the subject type of the member resolvers below, which is
    ''' what allows a member name to follow this element.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPicturePackageTextTypeType.Id
        End Get
    End Property
    ''' <summary>
    ''' Applies only to a PhotoshopType subject. This pair with ResultTypeIds must stay equal to the
    ''' subject and result ids passed to action_noparam's base constructor, or the metadata and the
    ''' action disagree.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    ''' <summary>
    ''' Instance view of the Shared Id, so code that holds only a resolver instance reads the same
    ''' key.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' The group reports its own key here, while every member resolver reports constant.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pspicturepackagetexttype"
        End Get
    End Property
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Each resolver nests its own action_noparam. The names match, but the types are distinct,
        ''' so InitializeMetadata always creates the one declared inside its own class. The caller
        ''' supplies only the attributes, and the action name and id pair are fixed here.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPicturePackageTextTypeType.Id)
        End Sub
        ''' <summary>
        ''' The only test is the parameter count: an access carrying any parameter gets False, and
        ''' resolver, scope and context are not consulted.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        ''' <summary>
        ''' Creates a fresh Result with nothing but TypeId set, so the value acts as a typed marker
        ''' that the member resolvers accept as their subject.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As New Result
            result.TypeId = PhotoshopPsPicturePackageTextTypeType.Id
            ' The result is stored on the accessor and flagged resolved before it is returned, so
            ' a caller that reads the accessor and one that uses the return value get the same
            ' result.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

#Region "psCaptionText"
''' <summary>
''' Member of the picture package text type group. On a subject of that group type it yields the
''' integer 5.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCaptionTextResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Dotted key made of the group Id plus the lowercase member name.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspicturepackagetexttype.pscaptiontext"
        End Get
    End Property
    ''' <summary>
    ''' ConstantValue marks this action as yielding a fixed value, which matches the constant image
    ''' key reported below.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCaptionText"
        End Get
    End Property
    ''' <summary>
    ''' Results are plain integers. No resolver here takes IntegerType as its subject, so nothing
    ''' further in this file resolves on them.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the marker type produced by PsPicturePackageTextTypeResolver, so this resolver
    ''' applies only after the group element.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPicturePackageTextTypeType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' Member resolvers share the constant key rather than using their own names.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Subject and result ids match SubjectTypeIds and ResultTypeIds above: group type in,
        ''' integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPicturePackageTextTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' As in the group resolver, only a parameterless access is accepted.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' IntegerType.Result wraps the literal into an integer Result. This resolver returns 5
            ' on every call, whatever the scope or context.
            result = IntegerType.Result(5)
            accessor.result = result
            ' Setting resolved after assigning result keeps the flag from being true while the
            ' accessor still holds an older value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#Region "psCopyrightText"
''' <summary>
''' Member of the picture package text type group. It yields the integer 4.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCopyrightTextResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Key follows the group-dot-member pattern.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspicturepackagetexttype.pscopyrighttext"
        End Get
    End Property
    ''' <summary>
    ''' Uses the same ConstantValue flag as its sibling members.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCopyrightText"
        End Get
    End Property
    ''' <summary>
    ''' Produces an integer, the same as every member resolver in this file.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Bound to the group marker type rather than to PhotoshopType directly.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPicturePackageTextTypeType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Id pair mirrors this class's SubjectTypeIds and ResultTypeIds.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPicturePackageTextTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Declines any access that carries parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 4. The psPICT4Bits and psJPEGMediumPICT members also yield 4, and since the
            ' Result comes from IntegerType.Result alone, the number does not record which group
            ' it came from.
            result = IntegerType.Result(4)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#Region "psCreditText"
''' <summary>
''' Member of the picture package text type group. It yields the integer 6.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCreditTextResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Extends the group key with pscredittext.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspicturepackagetexttype.pscredittext"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCreditText"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the group marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPicturePackageTextTypeType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Fixed name noparam with group type in and integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPicturePackageTextTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 6. Within this group the six members return 1, 3, 4, 5, 6 and 7, and no two
            ' members return the same number.
            result = IntegerType.Result(6)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#Region "psFilenameText"
''' <summary>
''' Member of the picture package text type group. It yields the integer 3.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psFilenameTextResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Extends the group key with psfilenametext.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspicturepackagetexttype.psfilenametext"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psFilenameText"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the group marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPicturePackageTextTypeType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Fixed name noparam with group type in and integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPicturePackageTextTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only; any argument makes this return False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 3, independent of scope and context.
            result = IntegerType.Result(3)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#Region "psNoText"
''' <summary>
''' Member of the picture package text type group. It yields the integer 1, the lowest value in the
''' group.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNoTextResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Extends the group key with psnotext.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspicturepackagetexttype.psnotext"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNoText"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the group marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPicturePackageTextTypeType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Fixed name noparam with group type in and integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPicturePackageTextTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 1. psNoPICTCompression in the compression group also returns 1, so the two
            ' cannot be told apart from the integer alone.
            result = IntegerType.Result(1)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#Region "psOriginText"
''' <summary>
''' Member of the picture package text type group. It yields the integer 7, the highest value in the
''' group.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psOriginTextResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Extends the group key with psorigintext.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspicturepackagetexttype.psorigintext"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psOriginText"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the group marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPicturePackageTextTypeType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Fixed name noparam with group type in and integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPicturePackageTextTypeType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 7.
            result = IntegerType.Result(7)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#End Region

#Region "PsPICTBitsPerPixels"
''' <summary>
''' Group resolver for bits per pixel. Like the text type group, it turns a PhotoshopType subject
''' into a marker whose type is PhotoshopPsPICTBitsPerPixelsType.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsPICTBitsPerPixelsResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Prefix of both member keys, pspict4bits and pspict8bits.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspictbitsperpixels"
        End Get
    End Property
    ''' <summary>
    ''' Group action flagged None, not ConstantValue, because it yields a marker rather than a
    ''' number.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsPICTBitsPerPixels"
        End Get
    End Property
    ''' <summary>
    ''' The marker type returned here is the subject type of psPICT4BitsResolver and
    ''' psPICT8BitsResolver.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPICTBitsPerPixelsType.Id
        End Get
    End Property
    ''' <summary>
    ''' Applies only to PhotoshopType.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' Group-specific image key, while its members report constant.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pspictbitsperpixels"
        End Get
    End Property
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Same id pair as SubjectTypeIds and ResultTypeIds, in subject-then-result order.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPICTBitsPerPixelsType.Id)
        End Sub
        ''' <summary>
        ''' Declines any access with parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The Result holds only the type id. Member resolvers then read nothing from it beyond
            ' its type.
            Dim result As New Result
            result.TypeId = PhotoshopPsPICTBitsPerPixelsType.Id
            accessor.result = result
            ' Flag and value are written to the accessor before the return, as in every Execute
            ' here.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

#Region "psPICT4Bits"
''' <summary>
''' Member of the bits-per-pixel group. It yields the integer 4.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPICT4BitsResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Group key plus pspict4bits.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspictbitsperpixels.pspict4bits"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPICT4Bits"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the bits-per-pixel marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPICTBitsPerPixelsType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Group marker type in, integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPICTBitsPerPixelsType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 4. In this group the returned number equals the digit in the member name:
            ' psPICT4Bits gives 4.
            result = IntegerType.Result(4)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#Region "psPICT8Bits"
''' <summary>
''' Member of the bits-per-pixel group. It yields the integer 8.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPICT8BitsResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Group key plus pspict8bits.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspictbitsperpixels.pspict8bits"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPICT8Bits"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the bits-per-pixel marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPICTBitsPerPixelsType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Group marker type in, integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPICTBitsPerPixelsType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 8, matching the digit in the member name, as psPICT4Bits does with 4.
            result = IntegerType.Result(8)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#End Region

#Region "PsPICTCompression"
''' <summary>
''' Group resolver for PICT compression. It turns a PhotoshopType subject into a marker of type
''' PhotoshopPsPICTCompressionType, on which the five compression members resolve.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsPICTCompressionResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Prefix shared by the five member keys below.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspictcompression"
        End Get
    End Property
    ''' <summary>
    ''' Group action flagged None, because it yields a marker and not a constant.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsPICTCompression"
        End Get
    End Property
    ''' <summary>
    ''' This type is the subject of the five compression member resolvers.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsPICTCompressionType.Id
        End Get
    End Property
    ''' <summary>
    ''' Applies only to PhotoshopType.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' Group-specific image key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pspictcompression"
        End Get
    End Property
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Id pair kept equal to this class's SubjectTypeIds and ResultTypeIds.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPICTCompressionType.Id)
        End Sub
        ''' <summary>
        ''' Declines any access with parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Marker Result with only TypeId set and no value.
            Dim result As New Result
            result.TypeId = PhotoshopPsPICTCompressionType.Id
            accessor.result = result
            ' Accessor is updated before the return, so both ways of reading the result agree.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

#Region "psJPEGHighPICT"
''' <summary>
''' Member of the PICT compression group. It yields the integer 5.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psJPEGHighPICTResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Group key plus psjpeghighpict.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspictcompression.psjpeghighpict"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psJPEGHighPICT"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the compression marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPICTCompressionType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Compression marker type in, integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPICTCompressionType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 5. Across the compression group the five members return 1, 2, 4, 5 and 6,
            ' each one distinct.
            result = IntegerType.Result(5)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#Region "psJPEGLowPICT"
''' <summary>
''' Member of the PICT compression group. It yields the integer 2.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psJPEGLowPICTResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Group key plus psjpeglowpict.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspictcompression.psjpeglowpict"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psJPEGLowPICT"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the compression marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPICTCompressionType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Compression marker type in, integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPICTCompressionType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 2.
            result = IntegerType.Result(2)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#Region "psJPEGMaximumPICT"
''' <summary>
''' Member of the PICT compression group. It yields the integer 6, the highest value in the group.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psJPEGMaximumPICTResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Group key plus psjpegmaximumpict.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspictcompression.psjpegmaximumpict"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psJPEGMaximumPICT"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the compression marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPICTCompressionType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Compression marker type in, integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPICTCompressionType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 6. psCreditText also returns 6, so the number alone does not show its group.
            result = IntegerType.Result(6)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#Region "psJPEGMediumPICT"
''' <summary>
''' Member of the PICT compression group. It yields the integer 4.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psJPEGMediumPICTResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Group key plus psjpegmediumpict.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspictcompression.psjpegmediumpict"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psJPEGMediumPICT"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the compression marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPICTCompressionType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Compression marker type in, integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPICTCompressionType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 4.
            result = IntegerType.Result(4)
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#Region "psNoPICTCompression"
''' <summary>
''' Member of the PICT compression group. It yields the integer 1, the lowest value in the group.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNoPICTCompressionResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Group key plus psnopictcompression.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pspictcompression.psnopictcompression"
        End Get
    End Property
    ''' <summary>
    ''' Registers one constant-valued action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.ConstantValue)
        _actions.Add(action)
    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNoPICTCompression"
        End Get
    End Property
    ''' <summary>
    ''' Integer result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    ''' <summary>
    ''' Subject is the compression marker type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsPICTCompressionType.Id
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
    '-----------------------------------------
    ' action_noparam ()
    '-----------------------------------------
    Public Class action_noparam
        Inherits ElementResolverAction
        ''' <summary>
        ''' Compression marker type in, integer out.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsPICTCompressionType.Id, IntegerType.Id)
        End Sub
        ''' <summary>
        ''' Parameterless only.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If Not accessor.Has0Params Then
                Return False
            End If
            Return True
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim result As Result
            ' Always 1.
            result = IntegerType.Result(1)
            accessor.result = result
            ' As in every Execute in this file, the accessor is marked resolved after its result
            ' is set and before that result is returned.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
#End Region
#End Region
