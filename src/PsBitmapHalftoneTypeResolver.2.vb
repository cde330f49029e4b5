Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Group resolver. It hangs off PhotoshopType and yields a value typed as the half-tone type,
''' which is the subject every psHalftone* resolver below declares in SubjectTypeIds.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsBitmapHalfToneTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' InitializeMetadata fills the inherited _actions list. This resolver adds one action, so its
    ''' name resolves only through that action's parameterless path.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' NoImage here, while every member constant uses Image128.
        Dim act = New action_noparam(ResolverActionAttributes.NoImage)
        ' Without this Add, the action would be built and then dropped, and the resolver would
        ' have no action for its name.
        _actions.Add(act)

    End Sub
    ''' <summary>
    ''' The name as scripts write it, in mixed case. The Id and ImageKeys below use lowercase forms
    ''' of the same words.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsBitmapHalfToneType"
        End Get
    End Property

    ''' <summary>
    ''' The group produces the half-tone type. Every leaf in this file names this same Id as its
    ''' SubjectTypeIds, which ties the six constants to this group.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsBitmapHalfToneTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' The subject is PhotoshopType, so the group name sits one level above the leaf constants,
    ''' under the Photoshop type itself.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    ''' <summary>
    ''' Being Shared, this Id can be read without an instance. TypeId exposes the same string on
    ''' each instance.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            ' Member Ids extend this Id with a dot and the lowercased constant name, for
            ' example "photoshop.psbitmaphalftonetype.pshalftonecross". Changing this string
            ' leaves those Ids out of step.
            Return "photoshop.psbitmaphalftonetype"
        End Get
    End Property

    ''' <summary>
    ''' TypeId only forwards the shared Id, so the instance and static views of the identifier
    ''' cannot differ.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The leaves all share the key "constant", but the group uses its own lowercased
            ' name.
            Return "psbitmaphalftonetype"
        End Get
    End Property


    ''' <summary>
    ''' Each resolver in this file nests its own class with this name. They are distinct types, and
    ''' each is qualified by the class that contains it.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' The attributes come from the caller, so InitializeMetadata picks the image setting while
        ''' the ids stay fixed here. "noparam" is the action's name passed to the base.
        ''' </summary>
        Public Sub New(attributes As ResolverActionAttributes)
            ' These ids repeat the outer SubjectTypeIds and ResultTypeIds rather than reading
            ' them, so the two places have to be edited together.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsBitmapHalfToneTypeType.Id)
        End Sub

        ''' <summary>
        ''' CanHandle ignores resolver, scope and context and looks only at whether the accessor
        ''' carries zero parameters. A use with one or more arguments returns False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Execute writes its outcome into the accessor as well as returning it, so callers can
        ''' read it from either place.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' This Result carries only a TypeId and no number. Resolving the group name just
            ' types the expression, and the integers come from the member resolvers below.
            Dim r = New Result
            ' This TypeId equals the SubjectTypeIds of every leaf below, and that link joins the
            ' group to its members.
            r.TypeId = PhotoshopPsBitmapHalfToneTypeType.Id
            ' The result is stored before resolved is set, and that same object is returned.
            ' The accessor and the caller therefore hold one instance.
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' Leaf constant. Its subject is the type produced by PsBitmapHalfToneTypeResolver, and its
''' result is a plain integer.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psHalftoneCrossResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Image128 is passed to the single action. Each leaf in this file uses the same attribute, and
    ''' the group uses NoImage.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    ''' <summary>
    ''' The identifier a script uses. Its only action hands back the integer 6.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psHalftoneCross"
        End Get
    End Property

    ''' <summary>
    ''' The result type is IntegerType, so the constant flows on as an ordinary integer rather than
    ''' as the half-tone type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Using the group's result type as the subject places this constant under PsBitmapHalfToneType
    ''' rather than directly under PhotoshopType.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitmapHalfToneTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' The group Id "photoshop.psbitmaphalftonetype" followed by ".pshalftonecross".
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psbitmaphalftonetype.pshalftonecross"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every leaf in this file shares the key "constant", so all six constants use one image key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' The base receives the name "noparam", the attributes, the half-tone type as subject and
        ''' IntegerType as result. These repeat the outer SubjectTypeIds and ResultTypeIds and must
        ''' change with them.
        ''' </summary>
        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBitmapHalfToneTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Zero parameters only. With any arguments this resolver offers no action for the
            ' name.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Nothing here reads scope or context. The value is fixed, so every call builds a fresh
        ''' result holding the same number.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The 6 is the constant itself. Every script referring to psHalftoneCross receives
            ' it unchanged.
            Dim r = IntegerType.Result(6)
            ' Store first, then mark resolved, then return accessor.result. The caller gets back
            ' the same instance r that the accessor holds.
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

''' <summary>
''' The Export attribute lets MEF offer this class wherever IElementResolver instances are imported.
''' Every resolver in this file carries it.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psHalftoneDiamondResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    ''' <summary>
    ''' Script name for the diamond shape. Its value is 2, set in Execute below.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psHalftoneDiamond"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Same subject as the other five leaves, so this name is found only under the
            ' half-tone group.
            Return PhotoshopPsBitmapHalfToneTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Formed like the other leaf Ids: the group Id, a dot, then the lowercased Name.
            Return "photoshop.psbitmaphalftonetype.pshalftonediamond"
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

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids here must match SubjectTypeIds and ResultTypeIds above.
            ' Nothing checks this, so both places must be edited together.
            MyBase.New("noparam", attributes, PhotoshopPsBitmapHalfToneTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Bare use only. Diamond with arguments finds no action here.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Shares 2 with psPatternDither, which sits under the bitmap conversion type
            ' instead.
            Dim r = IntegerType.Result(2)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class psHalftoneEllipseResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    ''' <summary>
    ''' Script name for the ellipse shape, resolving to 3.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psHalftoneEllipse"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitmapHalfToneTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercased Name appended to the group Id, as in the sibling leaves.
            Return "photoshop.psbitmaphalftonetype.pshalftoneellipse"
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

        Public Sub New(attributes As ResolverActionAttributes)
            ' Same pair of ids as every other leaf in this file: the half-tone type in, an integer
            ' out.
            MyBase.New("noparam", attributes, PhotoshopPsBitmapHalfToneTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Execute builds the integer through IntegerType.Result. It does not use a bare Result
        ''' with a TypeId, as the group resolver does.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Ellipse takes 3 of the half-tone values, which run 1 to 6 with none repeated
            ' inside this group.
            Dim r = IntegerType.Result(3)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class psHalftoneLineResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            ' Script name for the line shape, resolving to 4.
            Return "psHalftoneLine"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitmapHalfToneTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The group Id plus ".pshalftoneline".
            Return "photoshop.psbitmaphalftonetype.pshalftoneline"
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

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBitmapHalfToneTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Bare use only, the same rule as the other leaves.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Same 4 as psHalftoneScreen under the conversion type. Only the subject type
            ' separates them.
            Dim r = IntegerType.Result(4)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class psHalftoneRoundResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            ' Script name for the round shape, resolving to 1.
            Return "psHalftoneRound"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitmapHalfToneTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psbitmaphalftonetype.pshalftoneround"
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

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBitmapHalfToneTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Execute for the round constant. It writes the accessor and returns the stored result, in
        ''' the same order as the other leaves.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim r = IntegerType.Result(1)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class psHalftoneSquareResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            ' Script name for the square shape, resolving to 5.
            Return "psHalftoneSquare"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitmapHalfToneTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The group Id plus ".pshalftonesquare".
            Return "photoshop.psbitmaphalftonetype.pshalftonesquare"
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

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBitmapHalfToneTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Bare use only. Any arguments leave this resolver without an action.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Square takes 5. A change here would make it collide with another shape's value
            ' unless that one moves too.
            Dim r = IntegerType.Result(5)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
