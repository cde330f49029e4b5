' Exposes a set of named script elements that each resolve, with no arguments, to a fixed value
' tied to a Photoshop subject type. Each class is exported through MEF as an IElementResolver, so
' a composition container can find it without explicit registration, and its InitializeMetadata
' puts one nested action into the inherited _actions list. That action's CanHandle accepts only
' accesses with zero parameters. Its Execute writes a Result into the shared ElementAccessor,
' marks the accessor resolved and returns that same Result. PsToolTypeResolver yields a typed
' Result with no value for the Photoshop subject, while the other fifteen resolvers yield integer
' constants.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' Resolves psSponge to the integer 15. Unlike the fourteen transition resolvers below, its subject
''' is the tool type rather than the transition type, and its Id begins with the same
''' "photoshop.pstooltype" string that PsToolTypeResolver.Id returns.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psSpongeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the single action this resolver adds, flagged Constant because Execute returns the
    ''' same value on every call; PsToolTypeResolver passes None instead.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' Script-facing name in mixed case; it is a separate string from the lowercase dotted Id, so
    ''' renaming one does not rename the other.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psSponge"
        End Get
    End Property

    ''' <summary>
    ''' Must agree with the result type id given to action_noparam below, because Execute produces
    ''' an IntegerType result.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Must agree with the subject id passed to the action's constructor; if only one is changed,
    ''' the resolver and its action describe different subjects.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsToolTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so other code can read the key without an instance; the overridden TypeId below
    ''' returns this same string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstooltype.pssponge"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Image key shared by every integer-constant resolver here; PsToolTypeResolver uses its own
    ''' key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' Nested action that performs the resolution. Every resolver here declares its own class named
    ''' action_noparam, so code outside must qualify it with the outer class name.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' Arguments are action name, attributes, subject type id and result type id, in the same
        ''' order in every action here; the two ids mirror SubjectTypeIds and ResultTypeIds of the
        ''' outer class.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a bare reference with no arguments; any argument list makes this action
        ''' decline.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Ignores resolver, scope and context, so the value never depends on where the element is
        ''' used. Evaluating psSponge stores IntegerType.Result(15) on the accessor, sets resolved
        ''' to True and returns that same object.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(15)
            accessor.result = value
            ' The result is assigned before the flag is raised, so once resolved reads True the
            ' value is already in place.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves PsToolType on the Photoshop subject to a Result typed as the tool type. That result
''' type id is the subject type id psSponge declares, so a value produced here can act as the
''' subject for that constant.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsToolTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Uses None rather than Constant, although its Execute also returns a Result built the
        ' same way on every call.
        Dim action As New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsToolType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Result type is the tool type rather than IntegerType, matching the TypeId set in
            ' Execute below.
            Return PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Subject is the Photoshop type itself, one level above the tool-type subject of
            ' psSponge.
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Prefix of psSponge's Id; keeping the two strings aligned keeps the dotted keys
            ' nested.
            Return "photoshop.pstooltype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Its own image key, the only one here that is not "constant".
            Return "pstooltype"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids are swapped in role compared with psSponge's action: the tool
            ' type is the result here and the subject there.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsToolTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Same zero-parameter rule as the constant actions.
            Return accessor.Has0Params
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Builds a Result with only TypeId set in the initializer, so it carries a type and no
            ' number, unlike the IntegerType.Result calls in the other actions.
            Dim value As New Result With { _
                .TypeId = PhotoshopPsToolTypeType.Id _
            }
            accessor.result = value
            ' Marks the accessor finished, the same way as the integer-constant actions.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' First of fourteen resolvers whose subject is the transition type; each returns a distinct
''' integer from 1 to 14, and psBlindsHorizontal takes 1. A new entry should not reuse one of these
''' values, or two names would evaluate equal.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psBlindsHorizontalResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Constant, as for every transition resolver in this list.
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBlindsHorizontal"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Transition-type subject, shared by all fourteen resolvers whose Id starts with
            ' "photoshop.pstransitiontype".
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercase form of Name under the transition-type prefix; every transition resolver
            ' follows this pattern.
            Return "photoshop.pstransitiontype.psblindshorizontal"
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
            ' Subject id must stay equal to SubjectTypeIds above, the transition type.
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Returns IntegerType.Result(1) whatever the scope or context.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(1)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psBlindsVertical to 2 on the transition-type subject.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psBlindsVerticalResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBlindsVertical"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Same subject as psBlindsHorizontal, so both names are reachable from one
            ' transition-type value.
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstransitiontype.psblindsvertical"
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
            ' Ids mirror the outer class: transition type in, integer out.
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Declines any access that passes arguments.
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Evaluating psBlindsVertical stores IntegerType.Result(2) on the accessor, sets resolved
        ''' and returns it.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(2)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psBoxIn to 4; in this list it follows psBlindsVertical although its value comes after
''' psDissolveTransition's 3.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psBoxInResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBoxIn"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Key under the transition-type prefix; TypeId below returns it.
            Return "photoshop.pstransitiontype.psboxin"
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
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Returns IntegerType.Result(4); scope and context are not read.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(4)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psBoxOut to 5 on the transition-type subject.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psBoxOutResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBoxOut"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstransitiontype.psboxout"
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
            ' Same constructor arguments as the other transition actions; only the outer class and
            ' the integer in Execute differ.
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Evaluating psBoxOut stores IntegerType.Result(5), marks the accessor resolved and
        ''' returns the stored Result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(5)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psDissolveTransition to 3, filling the gap between psBlindsVertical's 2 and psBoxIn's
''' 4.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psDissolveTransitionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Name keeps the "Transition" suffix, and the Id below keeps it in lowercase.
            Return "psDissolveTransition"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstransitiontype.psdissolvetransition"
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
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Returns IntegerType.Result(3) regardless of scope or context.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(3)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psGlitterDown to 6 on the transition-type subject.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psGlitterDownResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psGlitterDown"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Key under the transition-type prefix; it must stay distinct from psGlitterRight and
            ' psGlitterRightDown, whose keys share its leading part.
            Return "photoshop.pstransitiontype.psglitterdown"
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
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Evaluating psGlitterDown stores IntegerType.Result(6) on the accessor and returns it.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(6)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psGlitterRightDown to 8; it appears before psGlitterRight (7) in this list, so order
''' here does not follow value order.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psGlitterRightDownResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psGlitterRightDown"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Longest of the three glitter keys; each key string differs, so the resolvers stay
            ' distinct.
            Return "photoshop.pstransitiontype.psglitterrightdown"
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
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Returns IntegerType.Result(8); nothing from the accessor other than its result and
        ''' resolved fields is touched.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(8)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psGlitterRight to 7 on the transition-type subject.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psGlitterRightResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psGlitterRight"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstransitiontype.psglitterright"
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
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only the parameterless form, like every action here.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Evaluating psGlitterRight stores IntegerType.Result(7), sets resolved and returns the
        ''' same Result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(7)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psNoTrasition to 9. Name and Id both use that spelling as written, so a change to one
''' must be made in the other to keep them matching.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psNoTrasitionResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNoTrasition"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercase form of the Name above under the transition-type prefix.
            Return "photoshop.pstransitiontype.psnotrasition"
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
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Returns IntegerType.Result(9); like the others it is a fixed number, not an absence of
        ''' value.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(9)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psRandom to the fixed integer 10; resolving it involves no randomness, and every call
''' returns the same value.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psRandomResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Constant is accurate here too, since Execute always returns IntegerType.Result(10).
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psRandom"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstransitiontype.psrandom"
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
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Evaluating psRandom stores IntegerType.Result(10) on the accessor, marks it resolved and
        ''' returns it.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(10)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psSplitHorizontalIn to 11, first of four split resolvers that take 11 to 14 in order.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psSplitHorizontalInResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psSplitHorizontalIn"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Key under the transition-type prefix; the In and Out variants differ only by their
            ' last characters, so typos here collide easily.
            Return "photoshop.pstransitiontype.pssplithorizontalin"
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
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Returns IntegerType.Result(11) whatever the scope or context.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(11)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psSplitHorizontalOut to 12 on the transition-type subject.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psSplitHorizontalOutResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psSplitHorizontalOut"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstransitiontype.pssplithorizontalout"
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
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Evaluating psSplitHorizontalOut stores IntegerType.Result(12), sets resolved and returns
        ''' the stored Result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(12)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psSplitVerticalIn to 13 on the transition-type subject.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psSplitVerticalInResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psSplitVerticalIn"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pstransitiontype.pssplitverticalin"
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
            ' Ids mirror the outer class: transition type as subject, integer as result.
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Returns IntegerType.Result(13); resolver, scope and context are not read.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(13)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolves psSplitVerticalOut to 14, the highest transition value, so a new transition resolver
''' added after it would take a value other than 1 to 14.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psSplitVerticalOutResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psSplitVerticalOut"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsTransitionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Last transition key; like the others it is the lowercase Name under
            ' "photoshop.pstransitiontype".
            Return "photoshop.pstransitiontype.pssplitverticalout"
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
            MyBase.New("noparam", attributes, PhotoshopPsTransitionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any argument list makes this action decline, as in every action above.
            Return accessor.Has0Params
        End Function

        ''' <summary>
        ''' Evaluating psSplitVerticalOut stores IntegerType.Result(14) on the accessor, sets
        ''' resolved to True and returns that Result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim value As Result = IntegerType.Result(14)
            accessor.result = value
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
