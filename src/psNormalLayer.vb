Imports System.ComponentModel.Composition
Imports System.Windows.Automation
Imports cyrevan.script.common

'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psNormalLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Fills the inherited _actions list with exactly one action. The ConstantImmutableResult flag
    ''' chosen here travels unchanged through action_noparam's attributes parameter into the
    ''' ElementResolverAction base constructor.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Flagged as a constant immutable result, which matches Execute returning the same
        ' integer on every call.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' This is the only action registered for psNormalLayer. If action_noparam declines a use,
        ' for example one with arguments, this resolver has no other action left to try.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' Mixed-case name. Its lowercase form, "psnormallayer", is the last segment of Id below, so
    ''' renaming one string means renaming the other.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psNormalLayer"
        End Get
    End Property

    ''' <summary>
    ''' A single id, the Integer type's. It is the same value the action passes to its base
    ''' constructor as the result type.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Reachable only as a member of a PsLayerKind value, because that resolver's
            ' result type is this subject type.
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' Declared Shared so the id can be read from the class without an instance. This code reads
    ''' PhotoshopPsLayerKindType.Id and IntegerType.Id the same way.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            ' The id extends the PsLayerKind id "photoshop.pslayerkind" with the lowercased
            ' Name; every layer-kind constant follows this pattern.
            Return "photoshop.pslayerkind.psnormallayer"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id directly, so the class-level id and the instance-level id give the
    ''' same string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Shares the "constant" image key with every other integer constant in this file.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' Each resolver in this file nests its own class named action_noparam. The unqualified
        ''' name in InitializeMetadata therefore binds to the copy inside the enclosing resolver,
        ''' not a sibling's. The action name "noparam" is the same string in all of them.
        ''' </summary>
        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result type ids repeat SubjectTypeIds and ResultTypeIds above;
            ' change both places together.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Rejects any access with arguments, because the constant takes none.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' The decision rests on Has0Params alone. A bare psNormalLayer gives True. A use with
            ' one or more parameters gives False, so this action does not produce code 1 for it.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Only accessor is touched, and only to write to it. The resolver, scope and context
        ''' arguments are not read, so the value cannot vary with the caller's state. That is what
        ''' lets InitializeMetadata declare the result constant.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 1. Every layer kind in this file returns a different integer, so scripts
            ' can tell kinds apart by comparing codes.
            Dim result As Result = IntegerType.Result(1)
            ' The result is stored on the accessor and marked resolved before returning. The
            ' return value is read back from accessor.result.
            accessor.result = result
            ' resolved is set only after result has been assigned. By the time the flag reads
            ' True, the accessor already holds the code-1 result.
            accessor.resolved = True

            ' CType converts whatever accessor.result holds to Result. For a bare psNormalLayer,
            ' that is the code-1 value stored two lines up.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psLayer3DResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Same registration as psNormalLayerResolver: one action_noparam, flagged constant, added to
    ''' _actions. Only the integer built in Execute differs.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Flagged as a constant immutable result, since Execute always yields 20.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' With this single entry, the no-argument form is the only one this resolver accepts.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' Lowercasing "psLayer3D" gives "pslayer3d", which must stay equal to the final segment of Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLayer3D"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id, matching the IntegerType.Result(20) that Execute builds.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Hangs off PsLayerKind like the other layer-kind constants, so it is read as
            ' PsLayerKind.psLayer3D.
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' TypeId returns this value directly, so editing the string here also changes the instance id.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.pslayer3d"
        End Get
    End Property

    ''' <summary>
    ''' Instance-side view of the shared Id; both return the same text.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' The same "constant" key every resolver in this file returns; nothing here gives the 3D kind
    ''' a key of its own.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' Keeps no state of its own. attributes comes from InitializeMetadata and is handed
        ''' straight to ElementResolverAction together with the fixed action name and the two type
        ''' ids.
        ''' </summary>
        Public Sub New(attributes As ResolverActionAttributes)
            ' The type ids here must match SubjectTypeIds and ResultTypeIds of the enclosing
            ' resolver.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Handles only the bare, argument-free form.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Worked case: psLayer3D written with one argument makes Has0Params False. CanHandle
            ' then returns False and this action does not yield 20.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace for a bare psLayer3D: CanHandle returns True, then Execute builds Result(20),
        ''' stores it on the accessor and hands it back.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 20 is the largest layer-kind code here. The codes span 1 to 20 with gaps
            ' (2, 3, 11, 15, 16 and 17 are unused), so they cannot serve as dense indexes.
            Dim result As Result = IntegerType.Result(20)
            accessor.result = result
            ' The flag is raised only once result holds the code-20 value.
            accessor.resolved = True

            ' Returns the value now in accessor.result, converted to Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psPatternFillLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One action, flagged constant. The flag reaches the base action through the constructor's
    ''' attributes parameter.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute returns 5 every time.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' The list receives just this one action, so no alternative form of psPatternFillLayer
        ' exists here.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' In lowercase this is "pspatternfilllayer", the tail of Id; the two must be changed together.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPatternFillLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id, the type of the 5 produced in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject, the same id action_noparam's constructor passes as its subject; both
    ''' must name one type.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' The "photoshop.pslayerkind" prefix followed by the lowercased Name, the scheme all fourteen
    ''' layer-kind resolvers here follow.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.pspatternfilllayer"
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the shared Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Shares the "constant" key with the other resolvers here.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' Builds the single action with the fixed name "noparam", the PsLayerKind subject and the
        ''' Integer result, passing attributes through untouched.
        ''' </summary>
        Public Sub New(attributes As ResolverActionAttributes)
            ' Keep these ids in step with SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Any parameter makes this action decline.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' With zero parameters, Has0Params is True and the action accepts. Any parameter count
            ' above zero returns False.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace for a bare psPatternFillLayer: CanHandle passes, and Execute returns Result(5).
        ''' The resolver, scope and context arguments play no part in the value.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 5 is distinct from the gradient fill code 4, even though both are fill
            ' layers.
            Dim result As Result = IntegerType.Result(5)
            accessor.result = result
            ' result is written before resolved becomes True, so the flag never points at an empty
            ' result from this method.
            accessor.resolved = True

            ' Converts accessor.result to Result for the return value.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psGradientFillLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Same single-action setup as the pattern fill resolver above, with code 4 in place of 5.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute returns 4 every time.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' The only entry placed in _actions for this resolver.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' Lowercased, this is "psgradientfilllayer", the last segment of Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psGradientFillLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id, matching the code 4 Execute returns.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject. It must agree with the subject id that action_noparam's constructor
    ''' passes.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' Differs from the pattern fill id only in its last segment. A slip in that segment would
    ''' break the lowercase-Name pattern the other layer-kind ids keep.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.psgradientfilllayer"
        End Get
    End Property

    ''' <summary>
    ''' Forwards to Id, so both ids stay identical.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Same "constant" key as the rest of the file.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids duplicate the resolver's SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' True only when Has0Params is True. psGradientFillLayer with any argument is declined,
        ''' like every other constant here.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace for a bare psGradientFillLayer: CanHandle returns True, then Result(4) is built,
        ''' stored on the accessor and returned.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 4, one below the pattern fill code 5; the two fill kinds must stay distinct
            ' values.
            Dim result As Result = IntegerType.Result(4)
            accessor.result = result
            ' Marks the accessor resolved only after result holds code 4.
            accessor.resolved = True

            ' Hands back accessor.result converted to Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psGradientMapLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One action_noparam, flagged constant and added to _actions; the code produced is 13.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute always yields 13.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' This single entry is all the resolver offers, so only the argument-free form resolves.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' "psGradientMapLayer" in lowercase is the final segment of Id below.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psGradientMapLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id, agreeing with the IntegerType.Result(13) in Execute.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind is the subject, as for the other adjustment-layer constants; the action's
    ''' constructor names the same id.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' Id built from the PsLayerKind prefix plus "psgradientmaplayer".
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.psgradientmaplayer"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' The shared "constant" key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Keep these ids in step with the enclosing resolver's type ids.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts exactly when the accessor has no parameters. For psGradientMapLayer with one
        ''' argument, Has0Params is False, so the result is False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace for a bare psGradientMapLayer: CanHandle is True, then Execute builds Result(13)
        ''' and does not read resolver, scope or context.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 13 is distinct from the gradient fill code 4, although both names mention
            ' gradients.
            Dim result As Result = IntegerType.Result(13)
            accessor.result = result
            ' resolved follows the assignment of result, keeping the two in step.
            accessor.resolved = True

            ' Returns accessor.result as a Result, here the code-13 value.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psLevelsLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers one constant action; the value it yields is 6.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute returns 6 every time.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' Sole action for psLevelsLayer.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' Lowercase "pslevelslayer" must match the last segment of Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLevelsLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id, the type of code 6.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject, repeated in action_noparam's constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind prefix plus "pslevelslayer".
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.pslevelslayer"
        End Get
    End Property

    ''' <summary>
    ''' Forwards to Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Same "constant" key as every other resolver in this file.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids must match SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Returns the value of Has0Params through an If/Else. A bare psLevelsLayer is accepted;
        ''' one with arguments is not.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace: a bare psLevelsLayer passes CanHandle, and Execute produces Result(6). No
        ''' argument is consulted, so repeated calls give the same code.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 6. No other layer kind in this file returns 6.
            Dim result As Result = IntegerType.Result(6)
            accessor.result = result
            ' Set after result, so a resolved accessor already carries code 6.
            accessor.resolved = True

            ' Returns the stored value converted to Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psChannelMixerLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One constant action that yields 12.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute always yields 12.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' Only this action is added, so psChannelMixerLayer has a single no-argument form.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' Lowercasing gives "pschannelmixerlayer", the tail of Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psChannelMixerLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id for code 12.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject, matching the constructor of the nested action.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' Follows the "photoshop.pslayerkind." plus lowercased-Name scheme.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.pschannelmixerlayer"
        End Get
    End Property

    ''' <summary>
    ''' Instance id equals the shared Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Shared "constant" key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Keep these ids in step with the enclosing resolver's type ids.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Any parameter makes Has0Params False and the action decline; zero parameters make it
        ''' accept.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace: a bare psChannelMixerLayer leads to Result(12) on the accessor. The other three
        ''' arguments are ignored.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 12. No other layer kind in this file returns 12.
            Dim result As Result = IntegerType.Result(12)
            accessor.result = result
            ' resolved is raised after result is in place.
            accessor.resolved = True

            ' Returns accessor.result cast to Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psColorBalanceLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One constant action whose code is 8.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute returns 8 every time.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' The single action registered for psColorBalanceLayer.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' "pscolorbalancelayer", its lowercase form, ends Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psColorBalanceLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id, the type of code 8.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject, the same id the nested constructor passes.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind prefix plus the lowercased Name.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.pscolorbalancelayer"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' The same "constant" key used throughout the file.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids duplicate SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Has0Params decides alone. psColorBalanceLayer with no arguments gives True; with any it
        ''' gives False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace: a bare psColorBalanceLayer yields Result(8), built without reading resolver,
        ''' scope or context.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 8. No other layer kind in this file returns 8.
            Dim result As Result = IntegerType.Result(8)
            accessor.result = result
            ' Flag set only after code 8 is stored.
            accessor.resolved = True

            ' Returns the stored result as a Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psBrightnessContrastLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One constant action that yields 9.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute always yields 9.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' Only action for psBrightnessContrastLayer.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' Lowercase "psbrightnesscontrastlayer" must equal the last segment of Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBrightnessContrastLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id for code 9.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject, duplicated in action_noparam's constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' Same prefix scheme as the other layer kinds.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.psbrightnesscontrastlayer"
        End Get
    End Property

    ''' <summary>
    ''' Forwards to Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' "constant", like every other resolver here.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Keep these ids in step with the enclosing resolver's type ids.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only the argument-free use; one or more parameters return False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace: a bare psBrightnessContrastLayer makes Execute store Result(9). Nothing else is
        ''' read, so the code never changes between calls.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 9. No other layer kind in this file returns 9.
            Dim result As Result = IntegerType.Result(9)
            accessor.result = result
            ' resolved follows result, keeping the two consistent.
            accessor.resolved = True

            ' Returns accessor.result as a Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psHueSaturationLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One constant action whose code is 10.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute returns 10 every time.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' Single entry in _actions.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' "pshuesaturationlayer" in lowercase ends Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psHueSaturationLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id for code 10.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject, as in the nested constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind prefix plus the lowercased Name.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.pshuesaturationlayer"
        End Get
    End Property

    ''' <summary>
    ''' Same string as the shared Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Shared "constant" key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids must match SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' True for zero parameters, False otherwise. psHueSaturationLayer with an argument is
        ''' declined.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace: a bare psHueSaturationLayer passes CanHandle, and Execute writes Result(10) to
        ''' the accessor.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 10. No other layer kind in this file returns 10.
            Dim result As Result = IntegerType.Result(10)
            accessor.result = result
            ' Raised after result holds code 10.
            accessor.resolved = True

            ' Returns the stored value converted to Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psInversionLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One constant action that yields 14.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute always yields 14.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' The only action psInversionLayer offers.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' Lowercased, "psinversionlayer" is the last segment of Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psInversionLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id for code 14.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject, the same id the action's constructor uses.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' Keeps the "photoshop.pslayerkind." plus lowercased-Name scheme.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.psinversionlayer"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' The common "constant" key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Keep these ids in step with the enclosing resolver's type ids.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Zero parameters accept; any parameter declines.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace: a bare psInversionLayer gives Result(14). No input other than the fixed literal
        ''' shapes it.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 14. No other layer kind in this file returns 14.
            Dim result As Result = IntegerType.Result(14)
            accessor.result = result
            ' resolved is set after code 14 is stored.
            accessor.resolved = True

            ' Returns accessor.result cast to Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psPhotoFilterLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One constant action whose code is 18.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute returns 18 every time.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' Sole action for psPhotoFilterLayer.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' "psphotofilterlayer", its lowercase form, ends Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPhotoFilterLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id for code 18.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject, repeated in the nested constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind prefix plus the lowercased Name.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.psphotofilterlayer"
        End Get
    End Property

    ''' <summary>
    ''' Forwards to Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' "constant" key, the same as elsewhere.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids duplicate SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Has0Params alone decides. A bare psPhotoFilterLayer is accepted; one with arguments is
        ''' rejected.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace: a bare psPhotoFilterLayer stores Result(18) on the accessor, ignoring resolver,
        ''' scope and context.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 18. No other layer kind in this file returns 18.
            Dim result As Result = IntegerType.Result(18)
            accessor.result = result
            ' Flag raised once code 18 is in place.
            accessor.resolved = True

            ' Returns the stored result as a Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psExposureLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One constant action that yields 19.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute always yields 19.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' The single action registered for psExposureLayer.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' Lowercase "psexposurelayer" must match the tail of Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psExposureLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id for code 19.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject, matching action_noparam's constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' Same prefix scheme as the other layer kinds.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.psexposurelayer"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' Shared "constant" key.
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Keep these ids in step with the enclosing resolver's type ids.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts only when no parameters are present; otherwise returns False.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace: a bare psExposureLayer passes CanHandle, and Execute stores Result(19).
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 19 sits next to the 3D code 20 but is a separate kind. No other layer kind
            ' here returns 19.
            Dim result As Result = IntegerType.Result(19)
            accessor.result = result
            ' resolved follows the assignment of result.
            accessor.resolved = True

            ' Returns accessor.result as a Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psCurvesLayerResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One constant action whose code is 7.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Constant immutable result, because Execute returns 7 every time.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' Only this action is added for psCurvesLayer.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' Lowercased, "pscurveslayer" is the last segment of Id.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psCurvesLayer"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id for code 7.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind subject, duplicated in the nested constructor.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' PsLayerKind prefix plus the lowercased Name.
    ''' </summary>
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pslayerkind.pscurveslayer"
        End Get
    End Property

    ''' <summary>
    ''' Same string as the shared Id.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' The common "constant" key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject and result ids must match SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' True with zero parameters, False with any. psCurvesLayer with an argument is declined.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Trace: a bare psCurvesLayer leads to Result(7) on the accessor. The resolver, scope and
        ''' context arguments are not read.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 7. No other layer kind in this file returns 7.
            Dim result As Result = IntegerType.Result(7)
            accessor.result = result
            ' Set after result, so a resolved accessor already holds code 7.
            accessor.resolved = True

            ' Returns the stored value converted to Result.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
<Export(GetType(cyrevan.script.common.IElementResolver))>
Public Class psZIPLayerCompressionResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Flagged as a constant immutable result because Execute returns the same integer on every
    ''' call.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Same single-action setup as the layer-kind resolvers above. The difference is that the
        ' action built here carries the compression-type subject id instead of PsLayerKind.
        Dim action_noparam As New action_noparam(ResolverActionAttributes.ConstantImmutableResult)
        ' The only entry in _actions, so only the argument-free psZIPLayerCompression resolves
        ' here.
        _actions.Add(action_noparam)
    End Sub

    ''' <summary>
    ''' Lowercasing gives "psziplayercompression", the final segment of Id; keep the two in step.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psZIPLayerCompression"
        End Get
    End Property

    ''' <summary>
    ''' Integer result id, so this compression constant yields an integer just as the layer-kind
    ''' codes do.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' This subject is the compression-type type, not PsLayerKind, so this constant is
            ' reached separately from the layer-kind codes.
            Return PhotoshopPsLayerCompressionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The id sits under "photoshop.pslayercompressiontype" to match its subject, not
            ' under the layer-kind prefix used by the other resolvers in this file.
            Return "photoshop.pslayercompressiontype.psziplayercompression"
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the shared Id under the compression-type prefix.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Returns "constant" as well, even though its subject type differs from the layer-kind
    ''' resolvers.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
    '#######################################################################################################################################################################################################################
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject id here must stay PhotoshopPsLayerCompressionTypeType.Id to agree
            ' with SubjectTypeIds above; change both together.
            MyBase.New("noparam", attributes, PhotoshopPsLayerCompressionTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Handles only the argument-free form, like every constant in this file.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Worked case: psZIPLayerCompression with no arguments gives True; with one argument,
            ' Has0Params is False and False is returned.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The result is stored on the accessor and flagged resolved, then returned from
        ''' accessor.result.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Code 2 is numbered separately from the layer-kind codes because it hangs off a
            ' different subject type.
            Dim result As Result = IntegerType.Result(2)
            ' For a bare use, the Result(2) built above is written here. Because the subject type
            ' differs, this 2 is reached through a different owner than the layer-kind codes.
            accessor.result = result
            ' resolved becomes True only after code 2 is stored.
            accessor.resolved = True

            ' Converts accessor.result to Result, here the code-2 value.
            Return CType(accessor.result, Result)
        End Function
    End Class
    '#######################################################################################################################################################################################################
End Class
'#######################################################################################################################################################################################################################
