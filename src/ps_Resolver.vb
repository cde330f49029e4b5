' Defines seventeen small resolvers that each turn one named constant of a script subject type
' into a fixed integer. Two take the TIFF encoding type as their subject and fifteen take the tool
' type. Each resolver adds exactly one nested action_noparam to its inherited _actions list in
' InitializeMetadata. That action's CanHandle accepts only an accessor with zero parameters. Its
' Execute then stores an IntegerType result on the accessor, sets resolved and returns the result.
' No resolver shares state with another, and the only object the actions change is the accessor
' passed to them.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute publishes this class to a MEF composition container under the
''' IElementResolver contract, so it is found by discovery of that contract. Without the attribute,
''' the class drops out of any import of IElementResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psTiffLZWResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Builds the class's only action and appends it to the inherited _actions list. The two flags
    ''' are joined with a bitwise Or, so the action receives one ResolverActionAttributes value with
    ''' both bits set. Nothing here checks for an existing entry, so a second call on the same
    ''' instance would append a second identical action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' Display name in mixed case. It is separate from the shared Id below, which is the lower-case
    ''' dotted key.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psTiffLZW"
        End Get
    End Property


    ''' <summary>
    ''' Reports IntegerType.Id because Execute only ever produces an IntegerType result. Changing
    ''' one without the other leaves the declared result type and the produced value out of step.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' This subject id must match the one passed to MyBase.New in action_noparam, because both
    ''' describe the same subject. If only one of them is edited, the resolver and its action
    ''' disagree on what they apply to.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsTiffEncodingTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Declared Shared so the key can be read from the type itself without building an instance.
    ''' TypeId returns this same value, so the instance and the type always report one identical
    ''' string.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pstiffencodingtype.pstifflzw"
        End Get
    End Property



    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every resolver in this file returns the same key, constant.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' The class is nested, so each outer resolver's action_noparam is a separate type even though
    ''' all of them share one name. From outside, refer to this one as
    ''' psTiffLZWResolver.action_noparam.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Hands four values to the base constructor in order: the action name noparam, the
            ' caller's flags unchanged, the subject type id and the result type id. These are the
            ' same two ids the outer resolver reports.
            MyBase.New("noparam", attributes, PhotoshopPsTiffEncodingTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only when the accessor reports zero parameters, so any call that carries
        ''' arguments is declined here. The resolver, scope and context arguments are not read at
        ''' all.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Wraps the literal 2 through IntegerType.Result. For example, resolving psTiffLZW
            ' with no arguments leaves the accessor holding an integer result of 2.
            Dim r As Result = IntegerType.Result(2)
            ' The result is stored before resolved is set, so within this method the flag never
            ' becomes True while result still holds an earlier value.
            accessor.result = r
            accessor.resolved = True
            ' Returns what accessor.result holds after the assignment rather than the local r, so
            ' the caller and the accessor see the same object.
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Same shape as the LZW resolver above and with the same subject type. Only the name, the key and
''' the integer differ, so within this subject the two constants yield 2 and 4.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psTiffZIPResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Adds one action with the same flag pair as every other resolver here. Keeping the flags
    ''' identical keeps this constant behaving like its sibling.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psTiffZIP"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shares the TIFF encoding subject with psTiffLZWResolver. Both of them and their nested
    ''' actions must keep passing the same id.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsTiffEncodingTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' The key differs from the LZW key only in its last segment. The common prefix groups the two
    ''' under one subject.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pstiffencodingtype.pstiffzip"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsTiffEncodingTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a call without parameters. A call with arguments gets False and falls to
        ''' whatever other handling the caller applies.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 4. psBackgroundEraser also yields 4, but under the tool subject with a
            ' different Id, so the two never share a key.
            Dim r As Result = IntegerType.Result(4)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' First of the fifteen tool-type resolvers. All of them report PhotoshopPsToolTypeType.Id as their
''' subject, and they differ only in name, key and the integer produced.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psArtHistoryBrushResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Creates this resolver's own nested action_noparam, not the one from another class, because
    ''' the unqualified name binds to the nested type of the enclosing class.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psArtHistoryBrush"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' The tool subject id, used again in the nested constructor below. The two must stay equal.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Each tool key is the prefix photoshop.pstooltype followed by the lower-cased name, as this
    ''' one shows.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pstooltype.psarthistorybrush"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Passes the tool subject id instead of the encoding id used by the first two
            ' resolvers, which is the only difference in this constructor.
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only an accessor with no parameters, the same test every action in this file
        ''' makes.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 9. Across the fifteen tool resolvers in this file, the values 1 to 14 and
            ' 16 each appear once, so no two tool constants here share a number.
            Dim r As Result = IntegerType.Result(9)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 4, a number also used by the ZIP encoding resolver under a
''' different subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBackgroundEraserResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' A single action carrying both flags, combined with Or exactly as in every other
        ' resolver.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBackgroundEraser"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Lower-case key. The display name keeps its mixed case.
            Return "photoshop.pstooltype.psbackgrounderaser"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only when Has0Params holds. Otherwise it returns False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 4, then records it on the accessor in the same order as every other Execute
            ' here: result first, then resolved.
            Dim r As Result = IntegerType.Result(4)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 11.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBlurResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers its one action. The inherited _actions list is where the base is expected to find
    ''' it.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBlur"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The key ends in psblur, matching the name psBlur lower-cased.
            Return "photoshop.pstooltype.psblur"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a call with zero parameters, so anything passing arguments is declined.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 11. The accessor ends with an integer result of 11 and resolved set to
            ' True.
            Dim r As Result = IntegerType.Result(11)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 2, the same number as the LZW encoding resolver under a different
''' subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBrushResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Adds exactly one action, so this resolver has a single way to resolve.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBrush"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' A key distinct from every other key in this file, ending in psbrush.
            Return "photoshop.pstooltype.psbrush"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' The test is on the parameter count alone. Scope and context play no part in whether this
        ''' action applies.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 2, stored on the accessor and returned.
            Dim r As Result = IntegerType.Result(2)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 14.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBurnResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registers one action using the same two flags as every resolver here.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBurn"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key for this constant, also returned through TypeId.
            Return "photoshop.pstooltype.psburn"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only when the accessor has no parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 14. It sets result, then resolved, and returns the stored result.
            Dim r As Result = IntegerType.Result(14)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 5.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCloneStampResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One action, both flags set in a single value.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psCloneStamp"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key ending in psclonestamp.
            Return "photoshop.pstooltype.psclonestamp"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Declines any accessor that carries parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 5 as an IntegerType result.
            Dim r As Result = IntegerType.Result(5)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 16, the largest integer in this file.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psColorReplacementToolResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registers its one action, built with the same flag pair as the others.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psColorReplacementTool"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key ending in pscolorreplacementtool, which is the name lower-cased.
            Return "photoshop.pstooltype.pscolorreplacementtool"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a call with zero parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 16. The accessor ends with resolved set to True and an integer result of
            ' 16.
            Dim r As Result = IntegerType.Result(16)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 13.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psDodgeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Adds one action to the inherited list.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDodge"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key ending in psdodge.
            Return "photoshop.pstooltype.psdodge"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Returns True for a call without parameters and False otherwise.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 13 and records it on the accessor before setting resolved.
            Dim r As Result = IntegerType.Result(13)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 3.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psEraserResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' A single action with both flags.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psEraser"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key ending in pseraser. It is distinct from psbackgrounderaser despite the shared
            ' ending of the names.
            Return "photoshop.pstooltype.pseraser"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only when Has0Params is True.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 3.
            Dim r As Result = IntegerType.Result(3)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 7.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psHealingBrushResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registers exactly one action.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psHealingBrush"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key ending in pshealingbrush.
            Return "photoshop.pstooltype.pshealingbrush"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a call that passes no parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 7, then marks the accessor resolved.
            Dim r As Result = IntegerType.Result(7)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 8.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psHistoryBrushResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One action, both flags set.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psHistoryBrush"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key ending in pshistorybrush. It is separate from psarthistorybrush, which produces
            ' 9.
            Return "photoshop.pstooltype.pshistorybrush"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Declines any accessor with parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 8.
            Dim r As Result = IntegerType.Result(8)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 6.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPatternStampResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Adds its single action to _actions.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPatternStamp"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key ending in pspatternstamp.
            Return "photoshop.pstooltype.pspatternstamp"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a call with zero parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 6 as an IntegerType result stored on the accessor.
            Dim r As Result = IntegerType.Result(6)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 1, the smallest integer in this file.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPencilResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Registers one action with the shared flag pair.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPencil"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key ending in pspencil.
            Return "photoshop.pstooltype.pspencil"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only when the accessor has no parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 1. The accessor ends with an integer result of 1 and resolved set to True.
            Dim r As Result = IntegerType.Result(1)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Tool-type resolver producing 12.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psSharpenResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' A single action, built the same way as in every resolver here.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psSharpen"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key ending in pssharpen.
            Return "photoshop.pstooltype.pssharpen"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Declines any call that passes parameters.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 12, stores it and returns it through the accessor.
            Dim r As Result = IntegerType.Result(12)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
''' <summary>
''' Last tool-type resolver in this file, producing 10.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psSmudgeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Adds one action using the same two flags as all the others.
        Dim action As action_noparam = New action_noparam(ResolverActionAttributes.FROM_OBJECT_RESOLVER Or ResolverActionAttributes.DOES_EXECUTE_ON_MISS)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psSmudge"
        End Get
    End Property


    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return cyrevan.script.photoshop.PhotoshopPsToolTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Key ending in pssmudge, the name lower-cased after the tool prefix.
            Return "photoshop.pstooltype.pssmudge"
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

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsToolTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only a call with zero parameters, like every action in this file.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Produces 10. The result is set first, then resolved, and the stored result is
            ' returned.
            Dim r As Result = IntegerType.Result(10)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
