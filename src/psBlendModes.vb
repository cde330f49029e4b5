' Defines a set of element resolvers, exported through MEF, that each answer one named,
' parameterless element on a PhotoshopPsBlendModeType subject with a fixed integer. Every class
' has the same shape. InitializeMetadata registers one nested action_noparam in the inherited
' _actions collection. The type-id properties declare subject PhotoshopPsBlendModeType.Id and
' result IntegerType.Id, and the action's base constructor repeats those two ids. At resolution,
' CanHandle admits only accessors with no parameters, and Execute writes the class's constant into
' accessor.result, sets accessor.resolved and returns that same object. The seventeen classes
' differ only in Name, the Id string and the constant, and no two constants are equal.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' Export(GetType(IElementResolver)) lets a MEF composition container find this class under the
''' IElementResolver contract without explicit registration. Any import of that contract would no
''' longer see psColorBurn if the attribute were removed.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psColorBurnResolver : Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Adds exactly one action to the inherited _actions collection, so the only registered form of
    ''' psColorBurn is the parameterless one. Supporting arguments would take a second
    ''' ElementResolverAction with its own CanHandle test.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' The Instrumentable attribute value is handed straight to the ElementResolverAction base
        ' constructor; this class does not read it.
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' The element name. It is the mixed-case form of the Id suffix: psColorBurn here against
    ''' photoshop.psblendmode.pscolorburn in Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psColorBurn"
        End Get
    End Property

    ''' <summary>
    ''' Matches the result id that action_noparam passes to its base constructor. Both are
    ''' IntegerType.Id, the type of value Execute builds with IntegerType.Result.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' The subject type this element belongs to. It is the same PhotoshopPsBlendModeType.Id that
    ''' action_noparam gives as its subject id, and the two must stay in step.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so other code can name this resolver's id without an instance. TypeId below returns
    ''' this property, which keeps the static id and the instance id from drifting apart.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.pscolorburn"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every resolver in this set returns the same image key, constant.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' The single action for psColorBurn. It takes no parameters and yields 6 every time it runs.
    ''' </summary>
    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Passes the action name noparam, the attributes, then the subject id and the result
            ' id, in that order. The last two mirror SubjectTypeIds and ResultTypeIds of the
            ' enclosing resolver.
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Only accessor.Has0Params matters here; resolver, scope and context are ignored. A call
        ''' such as psColorBurn(1) carries a parameter, so this returns False and the action does
        ''' not claim it.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Does not re-check Has0Params, and ignores resolver, scope and context. Worked case:
        ''' psColorBurn with no arguments sets accessor.result to IntegerType.Result(6), sets
        ''' accessor.resolved to True, and returns that same result object, so the caller and the
        ''' accessor hold one value.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            accessor.result = IntegerType.Result(6)
            ' The result is assigned before resolved is set to True, so the accessor is never
            ' flagged resolved while result still holds an earlier value.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolver for psColorDodge. Its layout is identical to psColorBurn; only the name, the id and the
''' constant 10 differ.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psColorDodgeResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' One action instance per resolver instance, created with the Instrumentable attribute
        ' value.
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psColorDodge"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Lower-case Name prefixed with photoshop.psblendmode., the pattern every Id in this set
    ''' follows.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.pscolordodge"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Requires zero parameters. For psColorDodge(1), Has0Params is False and this returns
        ''' False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Stores IntegerType.Result(10) on the accessor, marks it resolved, and returns
        ''' accessor.result itself rather than a new object.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            accessor.result = IntegerType.Result(10)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resolver for psDarken: a single parameterless action that yields the constant 4.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psDarkenResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Same registration as the other resolvers. Omitting this Add would leave psDarken with no
        ' action to run.
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDarken"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.psdarken. TypeId returns this exact string for instances.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.psdarken"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' Has0Params alone decides the answer, so psDarken resolves the same way in every
            ' scope and context.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' For psDarken the constant is 4. The result is set, then resolved becomes True, then the
        ''' same object is returned.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            accessor.result = IntegerType.Result(4)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psDifference, which answers with the integer 18.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psDifferenceResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDifference"
        End Get
    End Property

    ''' <summary>
    ''' IntegerType.Id, consistent with the integer result that Execute builds from 18.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.psdifference"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' An accessor with no parameters passes; any parameter count above zero fails and the
            ' action is skipped.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Trace: a parameterless accessor passes CanHandle, then Execute sets result to
        ''' IntegerType.Result(18), sets resolved to True and returns that result.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            accessor.result = IntegerType.Result(18)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psDissolve. Its constant is 3, one of the smallest in this set.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psDissolveResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psDissolve"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.psdissolve; Name psDissolve is its mixed-case counterpart.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.psdissolve"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' Scope and context play no part in this test, so the accessor's parameter count is
            ' the only way to reject psDissolve.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' The constant 3 is fixed in code; nothing in the accessor, scope or resolver changes
            ' it.
            accessor.result = IntegerType.Result(3)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psExclusion, which yields 19.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psExclusionResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psExclusion"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.psexclusion. It must stay consistent with Name psExclusion for the
    ''' lower-case pattern to hold.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.psexclusion"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' Zero-argument form only; psExclusion with arguments is not handled here.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' Records IntegerType.Result(19) on the accessor before marking it resolved and
            ' returning it.
            accessor.result = IntegerType.Result(19)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psHardLight, which yields 14.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psHardLightResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psHardLight"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.pshardlight, returned unchanged by TypeId.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.pshardlight"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' Its action name noparam is shared by every resolver here; what differs per class is the
    ''' constant in Execute, here 14.
    ''' </summary>
    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' psHardLight resolves to IntegerType.Result(14), stored on the accessor and returned.
            accessor.result = IntegerType.Result(14)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psHardMix. Its constant, 26, is the largest in this set.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psHardMixResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psHardMix"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.pshardmix, the lower-case form of psHardMix.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.pshardmix"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' Parameterless accessors only. A psHardMix call with arguments makes this return
            ' False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' Stores IntegerType.Result(26), so the integer seen by the caller is 26 regardless of
            ' scope.
            accessor.result = IntegerType.Result(26)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psHue, which answers with the constant 20.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psHueResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psHue"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.pshue. TypeId exposes the same string per instance.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.pshue"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' Only the parameter count is checked; the resolver argument is not consulted.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' Execute for psHue: result IntegerType.Result(20), resolved True, and the same object
            ' returned.
            accessor.result = IntegerType.Result(20)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psLighten, which yields 8.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLightenResolver : Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the sole action. Without it, psLighten would have no entry in _actions.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLighten"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.pslighten, following the shared prefix-plus-lower-case rule.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.pslighten"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' psLighten gives 8. Setting result before resolved keeps the accessor consistent if
            ' it is read between the two steps.
            accessor.result = IntegerType.Result(8)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psLinearBurn; its constant is 7.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLinearBurnResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLinearBurn"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.pslinearburn, the lower-case form of psLinearBurn.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.pslinearburn"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' Zero parameters required. For psLinearBurn(2), Has0Params is False and the result is
            ' False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' Writes IntegerType.Result(7) to the accessor, flags it resolved and returns it.
            accessor.result = IntegerType.Result(7)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psLinearDodge, which yields 11.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLinearDodgeResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLinearDodge"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.pslineardodge. Name psLinearDodge differs from it only by prefix and
    ''' letter case.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.pslineardodge"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' psLinearDodge resolves to 11 through IntegerType.Result, stored on the accessor and
            ' returned.
            accessor.result = IntegerType.Result(11)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psLinearLight, constant 16.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLinearLightResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLinearLight"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.pslinearlight, returned both statically here and through TypeId.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.pslinearlight"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' The same parameterless gate as the other resolvers: True only when Has0Params holds.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' Execute for psLinearLight: IntegerType.Result(16) is stored, resolved becomes True,
            ' and that object is returned.
            accessor.result = IntegerType.Result(16)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psLuminosity, which yields 23.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLuminosityResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLuminosity"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.psluminosity, the lower-case form of psLuminosity.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.psluminosity"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' psLuminosity gives 23. The accessor is marked resolved only after the value is in
            ' place.
            accessor.result = IntegerType.Result(23)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psMultiply, constant 5.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psMultiplyResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psMultiply"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.psmultiply, matching Name psMultiply apart from prefix and case.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.psmultiply"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' Accepts psMultiply only in its argument-free form.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' Stores IntegerType.Result(5) on the accessor and returns that same object.
            accessor.result = IntegerType.Result(5)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psNormalBlend. Its 2 is the smallest constant here; across the set the values run
''' from 2 to 26 with gaps, so they are not positions in this list.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNormalBlendResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psNormalBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.psnormalblend. Note that Name is psNormalBlend, not a shorter form.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.psnormalblend"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' Parameterless accessors only; any argument makes this return False for
            ' psNormalBlend.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' psNormalBlend resolves to IntegerType.Result(2), set on the accessor before resolved
            ' is flagged.
            accessor.result = IntegerType.Result(2)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Resolver for psOverlay, which yields 12.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psOverlayResolver : Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam = New action_noparam(ResolverActionAttributes.Instrumentable)
        ' Registers the one parameterless action for psOverlay, with the same Instrumentable
        ' attribute value as the other resolvers.
        _actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psOverlay"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' photoshop.psblendmode.psoverlay, lower-case Name under the shared prefix.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.psoverlay"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
        ByVal accessor As ElementAccessor) As Boolean
            ' Only Has0Params is checked; scope, context and resolver are passed in but unused.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext,
                                          ByVal accessor As ElementAccessor) As Object
            ' psOverlay gives 12. The accessor carries IntegerType.Result(12) with resolved True,
            ' and the same object is returned to the caller.
            accessor.result = IntegerType.Result(12)
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
