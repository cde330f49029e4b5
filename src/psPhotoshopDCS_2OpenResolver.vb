Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' This follows the same shape as every other format constant: one MEF-exported class per constant.
''' Adding a format means adding another class with its own Name, Id and number.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPhotoshopDCS_2OpenResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The base class calls this to fill _actions. Only one action is added, so reading the
    ''' constant is the only supported use.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' The unqualified name action_noparam binds to the type nested in this class, not to a
        ' sibling's copy, so the action built here is the one whose Execute yields 19.
        ' CanGetResult is the only flag passed in.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        ' _actions is inherited. Nothing here clears it first, so this method only appends its one
        ' action to whatever the collection already holds.
        Me._actions.Add(action)
    End Sub

    ''' <summary>
    ''' Name and Id are kept in step by hand. Id is this exact string lower-cased,
    ''' psphotoshopdcs_2open, after the photoshop.psopendocumenttype. prefix, so a rename means
    ''' editing both.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            ' Scripts refer to the constant by this exact name, so renaming it breaks scripts that
            ' use the old name.
            Return "psPhotoshopDCS_2Open"
        End Get
    End Property

    ''' <summary>
    ''' Despite the plural name, this returns one id string, the integer type's, which matches the
    ''' IntegerType.Result value that Execute produces.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' All thirteen resolver classes here return this same subject id, which puts every one of
    ''' these constants under one subject type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' This is the same subject type id the action's constructor passes below. Keep the two
            ' in step.
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Because it is Shared, Id can be read from the class itself, as
    ''' psPhotoshopDCS_2OpenResolver.Id, without creating a resolver.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            ' The id is the lower-cased name under the open-document-type prefix. TypeId returns
            ' this same string.
            Return "photoshop.psopendocumenttype.psphotoshopdcs_2open"
        End Get
    End Property

    ''' <summary>
    ''' Returning the Shared Id instead of repeating the literal keeps the instance view and the
    ''' class view of the id from disagreeing.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every class here returns "constant" for ImageKeys, so all of these constants share one image
    ''' key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' Each resolver class declares its own nested action_noparam. The thirteen copies are
    ''' identical except for the integer in Execute, so a class copied from this one keeps returning
    ''' 19 until that number is edited.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' attributes is forwarded unchanged. The only caller here, InitializeMetadata, passes
        ''' CanGetResult.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' "noparam" names the action. The last two arguments repeat this resolver's
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' resolver, scope and context are never read. The outcome depends only on
        ''' accessor.Has0Params.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only an accessor with no parameters is accepted. With any argument this action
            ' returns False and leaves the accessor untouched.
            If accessor.Has0Params Then
                ' For example, reading psPhotoshopDCS_2Open with no arguments makes Has0Params
                ' True, so this returns True, and Execute would then yield 19.
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Execute does not test Has0Params itself, so the no-argument rule is enforced only in
        ''' CanHandle. resolver, scope and context are ignored here as well.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 19 is this constant's fixed value, and it is the same on every read.
            Dim mt As Result = IntegerType.Result(19)
            ' The caller can reach the same Result two ways: through accessor.result and through
            ' the return value.
            accessor.result = mt
            ' The result is stored before resolved is set, and Execute returns that stored value
            ' rather than mt.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psPhotoshopEPSOpen. Its members mirror the other format constants;
''' only Name, Id and the returned number differ.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPhotoshopEPSOpenResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' As in each class here, one action flagged CanGetResult is built. Here action_noparam means
    ''' psPhotoshopEPSOpenResolver.action_noparam, whose Execute yields 4.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    ''' <summary>
    ''' Lower-casing psPhotoshopEPSOpen gives psphotoshopepsopen, the last segment of Id below.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            ' This is the script-visible name. Scripts written against it stop resolving if it
            ' changes.
            Return "psPhotoshopEPSOpen"
        End Get
    End Property

    ''' <summary>
    ''' A single id string, because every value this constant yields is an integer.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' This matches the third argument that the nested action passes to its base constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Must match the pattern of the other ids: the open-document-type prefix followed by
            ' the lower-cased name.
            Return "photoshop.psopendocumenttype.psphotoshopepsopen"
        End Get
    End Property

    ''' <summary>
    ''' TypeId hands back the Shared Id, so both always report the same string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' This is the same "constant" image key that the sibling classes return.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' The action name "noparam" is the same literal in all thirteen classes, so it does not
        ''' tell the constants apart. Name and Id on the enclosing class do that.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Reading without arguments is the only form this action accepts.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Every call runs the whole body again: 4 is wrapped by IntegerType.Result, stored,
        ''' flagged resolved and returned. Nothing is cached on the action.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 4 is the fixed value for psPhotoshopEPSOpen.
            Dim mt As Result = IntegerType.Result(4)
            accessor.result = mt
            ' The order is the same as in the other classes: result is set first, then the
            ' resolved flag.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psPhotoshopOpen, built the same way as the other format constants.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPhotoshopOpenResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The action built here returns 1. The unqualified nested name resolves to
    ''' psPhotoshopOpenResolver.action_noparam.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Lower-cased, psPhotoshopOpen becomes psphotoshopopen, which must stay the last
            ' segment of Id.
            Return "psPhotoshopOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Integer result id, as for every constant here.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject id is shared and identical across all these classes.
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This id is also what TypeId reports for instances of this class.
            Return "photoshop.psopendocumenttype.psphotoshopopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' Delegates to the Shared Id rather than to a second literal.
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The "constant" image key is unchanged across these classes.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The last two arguments here, and the SubjectTypeIds and ResultTypeIds properties
            ' above, must name the same subject and result types.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Written as an If, but the same as returning accessor.Has0Params directly. Any
            ' parameter count other than zero gives False.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 1 is the fixed value for psPhotoshopOpen. It is the lowest number among the
            ' constants in these files.
            Dim mt As Result = IntegerType.Result(1)
            ' Trace: a no-argument read of psPhotoshopOpen leaves IntegerType.Result(1) in
            ' accessor.result and returns that same value.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psPhotoshopPDFOpen, following the same one-class-per-constant layout.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPhotoshopPDFOpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Adds one CanGetResult action. The nested action_noparam here is the one that yields 8.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' psPhotoshopPDFOpen lower-cased is psphotoshoppdfopen, which forms the tail of Id.
            Return "psPhotoshopPDFOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Integer result type, which matches what Execute builds.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The same subject id as the other twelve classes.
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id is the lower-cased name under the open-document-type prefix.
            Return "photoshop.psopendocumenttype.psphotoshoppdfopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' Instance view of the Shared Id.
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Shared "constant" image key.
            Return "constant"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' These are the same arguments as in every sibling action. Only the Execute body
            ' differs between the copies.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only a zero-parameter accessor is accepted. resolver, scope and context play no
            ' part.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 8 is the fixed value for psPhotoshopPDFOpen. Scripts comparing against it depend on
            ' it not changing.
            Dim mt As Result = IntegerType.Result(8)
            ' Afterwards accessor.result holds IntegerType.Result(8), and that is also what the
            ' method returns.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psPICTFileFormatOpen. It is distinct from psPICTResourceFormatOpen,
''' which returns a different number.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPICTFileFormatOpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One CanGetResult action, whose Execute yields 10.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' This name and psPICTResourceFormatOpen differ only in File versus Resource, and
            ' their Ids differ in the same place.
            Return "psPICTFileFormatOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This is the lower-cased Name, pspictfileformatopen, after the shared prefix.
            Return "photoshop.psopendocumenttype.pspictfileformatopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' TypeId repeats the Shared Id.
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
            ' The same base-constructor arguments as every sibling action.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Zero parameters gives True, and any other count gives False.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 10 is the fixed value for psPICTFileFormatOpen. psPICTResourceFormatOpen returns 11.
            Dim mt As Result = IntegerType.Result(10)
            ' IntegerType.Result(10) is stored before the resolved flag is raised, as in every
            ' Execute here.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psPICTResourceFormatOpen, built the same way as the other format
''' constants.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPICTResourceFormatOpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One CanGetResult action. This class's nested action yields 11, one more than the 10
        ' returned by psPICTFileFormatOpen.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Differs from the psPICTFileFormatOpen name only in Resource versus File.
            Return "psPICTResourceFormatOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' pspictresourceformatopen is the lower-cased Name after the prefix.
            Return "photoshop.psopendocumenttype.pspictresourceformatopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' Instance view of the Shared Id, so the two cannot drift.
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
            ' Identical to the sibling constructors. The subject and result ids here repeat the
            ' properties above.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Accepts only the no-argument read.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 11 is the fixed value for psPICTResourceFormatOpen.
            Dim mt As Result = IntegerType.Result(11)
            ' Trace: a no-argument read leaves IntegerType.Result(11) in accessor.result and
            ' returns that same object.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psPixarOpen. Its Name, Id and number are the only members that differ
''' from its siblings.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psPixarOpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Builds the single action, whose Execute yields 12.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Lower-casing this gives pspixaropen, the tail of Id.
            Return "psPixarOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This must remain the prefix plus pspixaropen, or Name and Id stop agreeing.
            Return "photoshop.psopendocumenttype.pspixaropen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' Returns the Shared Id rather than a second copy of the string.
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
            ' Same subject and result ids as the type-id properties of this class.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision rests on Has0Params alone.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 12 is the fixed value for psPixarOpen.
            Dim mt As Result = IntegerType.Result(12)
            ' After this assignment accessor.result holds IntegerType.Result(12), which is also
            ' the return value.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psTIFFOpen, built the same way as the other format constants.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psTIFFOpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One CanGetResult action. The nested type here yields 17.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' psTIFFOpen lower-cased is pstiffopen, the final segment of Id.
            Return "psTIFFOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Integer result id, matching Execute.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The same subject id as every constant here.
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The id is the lower-cased name under the open-document-type prefix.
            Return "photoshop.psopendocumenttype.pstiffopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' Instance view of the Shared Id.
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
            ' Same arguments as every sibling action.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' True only when the accessor carries no parameters.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 17 is the fixed value for psTIFFOpen.
            Dim mt As Result = IntegerType.Result(17)
            ' Trace: a no-argument read of psTIFFOpen stores IntegerType.Result(17) here and
            ' returns it.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psRawOpen, following the same one-class-per-constant layout.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psRawOpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One CanGetResult action, whose Execute yields 14.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Lower-cased, psRawOpen becomes psrawopen, the tail of Id.
            Return "psRawOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This equals the prefix plus the lower-cased Name. Keep both in step on a rename.
            Return "photoshop.psopendocumenttype.psrawopen"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            ' Delegates to the Shared Id.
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
            ' Identical to every sibling constructor.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Zero parameters gives True, and anything else gives False.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 14 is the fixed value for psRawOpen.
            Dim mt As Result = IntegerType.Result(14)
            ' accessor.result now holds IntegerType.Result(14), the same value that is returned.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psScitexCTOpen, built the same way as the other format constants.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psScitexCTOpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One CanGetResult action. The nested type here yields 15.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Lower-casing turns the CT capitals into ct, giving psscitexctopen in Id.
            Return "psScitexCTOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The prefix plus psscitexctopen, the lower-cased Name.
            Return "photoshop.psopendocumenttype.psscitexctopen"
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
            ' Same arguments as the sibling actions.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the no-argument form is accepted.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 15 is the fixed value for psScitexCTOpen.
            Dim mt As Result = IntegerType.Result(15)
            ' Stores IntegerType.Result(15) before the resolved flag is set, and returns it.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psSGIRGBOpen, following the same one-class-per-constant layout.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psSGIRGBOpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One CanGetResult action, whose Execute yields 29.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Lower-cased, psSGIRGBOpen becomes pssgirgbopen, the tail of Id.
            Return "psSGIRGBOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This must stay the prefix plus pssgirgbopen to match Name.
            Return "photoshop.psopendocumenttype.pssgirgbopen"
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
            ' Same subject and result ids as this class's type-id properties.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' True only for a zero-parameter accessor.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 29 is the fixed value for psSGIRGBOpen.
            Dim mt As Result = IntegerType.Result(29)
            ' Trace: a no-argument read of psSGIRGBOpen leaves IntegerType.Result(29) in
            ' accessor.result and returns it.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psSoftImageOpen, built the same way as the other format constants.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psSoftImageOpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One CanGetResult action. The nested type here yields 30.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' psSoftImageOpen lower-cased is pssoftimageopen, the tail of Id.
            Return "psSoftImageOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The prefix plus the lower-cased Name, as for every class here.
            Return "photoshop.psopendocumenttype.pssoftimageopen"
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
            ' Identical to the sibling constructors.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The decision depends only on Has0Params.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 30 is the fixed value for psSoftImageOpen. It is the highest number among the
            ' constants in these files.
            Dim mt As Result = IntegerType.Result(30)
            ' accessor.result now holds IntegerType.Result(30), which is also returned.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' This exported constant is psTargaOpen, following the same one-class-per-constant layout.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psTargaOpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One CanGetResult action, whose Execute yields 16.
        Dim action = New action_noparam(ResolverActionAttributes.CanGetResult)
        Me._actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Lower-casing psTargaOpen gives pstargaopen, the tail of Id.
            Return "psTargaOpen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsOpenDocumentTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' This must stay equal to the prefix plus pstargaopen.
            Return "photoshop.psopendocumenttype.pstargaopen"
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
            ' Same arguments as every sibling action.
            MyBase.New("noparam", attributes, PhotoshopPsOpenDocumentTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any argument makes this action decline, because the constant is read-only.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' 16 is the fixed value for psTargaOpen.
            Dim mt As Result = IntegerType.Result(16)
            ' The thirteen numbers across these classes, from 1 to 30 with gaps, are all
            ' different. Reusing one would make two of these constants compare equal.
            accessor.result = mt
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
