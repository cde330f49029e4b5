' Provides script elements for three Photoshop enumerations (resample method, reset target and
' ripple size), plus a separate psReferencePropertyType constant. Each enumeration has one group
' resolver, which applies to PhotoshopType and yields an empty Result typed as the enumeration,
' and member resolvers, which apply to that enumeration type and yield a fixed integer. Every
' class carries the MEF Export attribute as IElementResolver so a composition container can
' collect it. Each class adds exactly one nested action to the inherited _actions list in
' InitializeMetadata. Each action repeats its resolver's subject and result type ids in its base
' constructor and fills in the accessor it is given.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Constant resolver psReferencePropertyType: it applies to PhotoshopPsReferenceFormTypeType and
''' yields the integer 6. Name, Id and TypeId identify it; SubjectTypeIds and ResultTypeIds describe
''' what it applies to and what it yields.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psReferencePropertyTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Registers the one action this resolver has. Member constants pass the noparam flag here,
        ' while the three group resolvers in this file pass None.
        Dim action As New psReferencePropertyTypeResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psReferencePropertyType"
        End Get

    End Property
    ''' <summary>
    ''' Must agree with the result type id given to action_noparam's base constructor, because both
    ''' describe the integer that Execute puts on the accessor.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Must agree with the subject type id given to action_noparam's base constructor. If only one
    ''' of the two is changed, the resolver and its action describe different subjects.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsReferenceFormTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so other code can get this key without an instance. The dotted key extends the
    ''' subject's path photoshop.psreferenceformtype with the member name in lower case.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psreferenceformtype.psreferencepropertytype"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id, so the instance key and the shared key cannot drift apart.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every member constant in this file reports the image key constant. Group resolvers instead
    ''' report their own lower-case group name.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' The only action of this resolver. It takes no parameters and writes a fixed integer result
    ''' into the accessor.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The arguments are the action name, the attributes chosen in InitializeMetadata, then
            ' the subject type id and the result type id, in that order.
            MyBase.New("noparam", attributes, PhotoshopPsReferenceFormTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts an accessor only when Has0Params is true. Any other accessor gets False, so
            ' Execute is meant to be reached only for the parameterless form.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' psBicubicSmoother also yields 6, but it applies to PhotoshopPsResampleMethodType.
            ' The two share a value but not a subject type.
            Dim r As Result = IntegerType.Result(6)
            ' The result is stored before resolved is set, so the accessor already holds its
            ' Result once resolved reads True.
            accessor.result = r
            accessor.resolved = True
            ' Returns the value read back from the accessor, which is the Result stored two lines
            ' above.
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resample-method constant psBicubic, yielding 4. The six resample constants in this file yield
''' NoResampling 1, NearestNeighbor 2, Bilinear 3, Bicubic 4, BicubicSharper 5 and BicubicSmoother
''' 6, so no two of them share a value.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBicubicResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Same single-action registration as the other constants. The noparam flag matches the
        ' other member resolvers.
        Dim action As New psBicubicResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBicubic"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This is the id that PsResampleMethodResolver returns as its ResultTypeIds, which
            ' ties this constant to that group.
            Return PhotoshopPsResampleMethodType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The key is the group key photoshop.psresamplemethod followed by the lower-case
            ' member name.
            Return "photoshop.psresamplemethod.psbicubic"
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
            ' Subject PhotoshopPsResampleMethodType.Id and result IntegerType.Id, matching the
            ' outer class's SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsResampleMethodType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only the parameterless form is handled. An accessor that fails Has0Params makes this
            ' action decline.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 4, between Bilinear's 3 and BicubicSharper's 5 in this resample group.
            Dim r As Result = IntegerType.Result(4)
            accessor.result = r
            ' resolved is set only after result, in the same order as every other action in this
            ' file.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resample-method constant psBicubicSharper, yielding 5. It shares its subject type, image key and
''' action shape with the other five resample constants.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBicubicSharperResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' One noparam action, added to the inherited _actions list.
        Dim action As New psBicubicSharperResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBicubicSharper"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject is the resample-method enumeration type, so this constant sits under
            ' PsResampleMethodResolver.
            Return PhotoshopPsResampleMethodType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Lower-case dotted key under photoshop.psresamplemethod. Name keeps the mixed-case
            ' form psBicubicSharper.
            Return "photoshop.psresamplemethod.psbicubicsharper"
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
            ' The type ids passed here must stay equal to the outer SubjectTypeIds and
            ' ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsResampleMethodType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Returns True only for accessors reporting Has0Params.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 5, one above psBicubic's 4.
            Dim r As Result = IntegerType.Result(5)
            accessor.result = r
            ' The accessor is marked resolved after its result is set.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resample-method constant psBicubicSmoother, yielding 6, the highest value in the resample group.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBicubicSmootherResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Registers the single noparam action.
        Dim action As New psBicubicSmootherResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBicubicSmoother"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Applies to PhotoshopPsResampleMethodType values.
            Return PhotoshopPsResampleMethodType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Dotted key under the resample-method group path.
            Return "photoshop.psresamplemethod.psbicubicsmoother"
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
            ' Subject, then result type id, mirroring the outer properties.
            MyBase.New("noparam", attributes, PhotoshopPsResampleMethodType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Parameterless accessors only.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 6. psReferencePropertyType yields the same number under a different
            ' subject type.
            Dim r As Result = IntegerType.Result(6)
            accessor.result = r
            ' As elsewhere, resolved is set only once a result is on the accessor.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resample-method constant psBilinear, yielding 3.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBilinearResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' One noparam action per constant.
        Dim action As New psBilinearResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psBilinear"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Grouped under the resample-method enumeration type.
            Return PhotoshopPsResampleMethodType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Key formed from the group path plus the lower-case member name.
            Return "photoshop.psresamplemethod.psbilinear"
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
            ' Type ids in constructor order: subject, then result.
            MyBase.New("noparam", attributes, PhotoshopPsResampleMethodType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Declines any accessor without Has0Params.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 3, between NearestNeighbor's 2 and Bicubic's 4.
            Dim r As Result = IntegerType.Result(3)
            accessor.result = r
            ' resolved follows the result assignment.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resample-method constant psNearestNeighbor, yielding 2.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNearestNeighborResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Registers this constant's only action.
        Dim action As New psNearestNeighborResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psNearestNeighbor"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Subject is the resample-method enumeration type.
            Return PhotoshopPsResampleMethodType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Dotted key under photoshop.psresamplemethod.
            Return "photoshop.psresamplemethod.psnearestneighbor"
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
            ' Must match SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsResampleMethodType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Handles only the Has0Params case.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 2. The ripple and reset-target groups also use 2, but under their own
            ' subject types.
            Dim r As Result = IntegerType.Result(2)
            accessor.result = r
            ' Marks the accessor resolved once the result is set.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Resample-method constant psNoResampling, yielding 1, the lowest value in the resample group.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNoResamplingResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Single noparam action, like every member constant.
        Dim action As New psNoResamplingResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psNoResampling"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Applies to PhotoshopPsResampleMethodType.
            Return PhotoshopPsResampleMethodType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Lower-case key under the resample-method group.
            Return "photoshop.psresamplemethod.psnoresampling"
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
            ' Subject and result ids, in the same order as the other actions.
            MyBase.New("noparam", attributes, PhotoshopPsResampleMethodType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only accessors reporting Has0Params are accepted.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 1. psAllWarnings and psSmallRipple also yield 1, each under its own
            ' subject type.
            Dim r As Result = IntegerType.Result(1)
            accessor.result = r
            ' resolved is set after result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Group resolver PsResampleMethod. It applies to PhotoshopType and yields
''' PhotoshopPsResampleMethodType, the id that the six resample constants use as SubjectTypeIds.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsResampleMethodResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Passes None instead of noparam. This flag is the attribute difference between this group
        ' resolver and its members.
        Dim action As New PsResampleMethodResolver.action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsResampleMethod"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result type is the enumeration type itself rather than an integer, so this
            ' resolver yields a typed value and not a number.
            Return PhotoshopPsResampleMethodType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Applies directly to PhotoshopType, unlike the members, which apply to this group's
            ' type.
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Group key. Each resample member key begins with this string followed by a dot.
            Return "photoshop.psresamplemethod"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Reports the group name rather than constant, setting it apart from its members in
            ' ImageKeys.
            Return "psresamplemethod"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is PhotoshopType.Id and the result is the enumeration id, which is the
            ' direction opposite to the member actions.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsResampleMethodType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Like the members, it acts only on accessors reporting Has0Params.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' A new Result gets a TypeId and no value, so what it yields is only its type.
            Dim r As New Result()
            ' The TypeId is set to the same id as ResultTypeIds, so the yielded Result reports the
            ' type this resolver declares.
            r.TypeId = PhotoshopPsResampleMethodType.Id
            accessor.result = r
            ' resolved is set after the typed Result is stored.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Reset-target constant psAllTools, yielding 2. The three reset-target constants yield AllWarnings
''' 1, AllTools 2 and Everything 3, so their values are distinct.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psAllToolsResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' One noparam action registered for this constant.
        Dim action As New psAllToolsResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psAllTools"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This is the id that PsResetTargetResolver returns as its ResultTypeIds.
            Return PhotoshopPsResetTargetType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The key extends photoshop.psresettarget with the lower-case member name.
            Return "photoshop.psresettarget.psalltools"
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
            ' Subject PhotoshopPsResetTargetType.Id and result IntegerType.Id, mirroring the outer
            ' properties.
            MyBase.New("noparam", attributes, PhotoshopPsResetTargetType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Parameterless form only, checked through Has0Params.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 2, between psAllWarnings' 1 and psEverything's 3.
            Dim r As Result = IntegerType.Result(2)
            accessor.result = r
            ' resolved comes after result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Reset-target constant psAllWarnings, yielding 1.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psAllWarningsResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Registers the single noparam action.
        Dim action As New psAllWarningsResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psAllWarnings"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Applies to the reset-target enumeration type.
            Return PhotoshopPsResetTargetType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Dotted key under the reset-target group.
            Return "photoshop.psresettarget.psallwarnings"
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
            ' Type ids must match SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsResetTargetType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Declines accessors without Has0Params.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 1, the lowest in the reset-target group.
            Dim r As Result = IntegerType.Result(1)
            accessor.result = r
            ' The accessor is marked resolved once its result is in place.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Reset-target constant psEverything, yielding 3, the highest in its group.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psEverythingResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' One noparam action, as for every member constant.
        Dim action As New psEverythingResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psEverything"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Subject is PhotoshopPsResetTargetType.
            Return PhotoshopPsResetTargetType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Lower-case key under photoshop.psresettarget.
            Return "photoshop.psresettarget.pseverything"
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
            ' Subject, then result type id.
            MyBase.New("noparam", attributes, PhotoshopPsResetTargetType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only Has0Params accessors are accepted.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 3, one above psAllTools' 2.
            Dim r As Result = IntegerType.Result(3)
            accessor.result = r
            ' resolved is set after result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Group resolver PsResetTarget. It applies to PhotoshopType and yields PhotoshopPsResetTargetType,
''' the subject type of the three reset-target constants.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsResetTargetResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' None rather than noparam, as with the other group resolvers.
        Dim action As New PsResetTargetResolver.action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsResetTarget"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Yields the enumeration type, not an integer.
            Return PhotoshopPsResetTargetType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Applies to PhotoshopType.
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Group key that prefixes each reset-target member key.
            Return "photoshop.psresettarget"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' The group name serves as the image key, unlike the members' constant.
            Return "psresettarget"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Photoshop type in, reset-target type out, the reverse of the member actions.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsResetTargetType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only Has0Params accessors.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The Result gets a type and no value, as in the other group actions.
            Dim r As New Result()
            ' Keeps the yielded type equal to ResultTypeIds.
            r.TypeId = PhotoshopPsResetTargetType.Id
            accessor.result = r
            ' resolved follows the typed result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Ripple-size constant psLargeRipple, yielding 3. The three ripple constants yield Small 1, Medium
''' 2 and Large 3, so their values are distinct.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLargeRippleResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' One noparam action for this constant.
        Dim action As New psLargeRippleResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psLargeRipple"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This is the id that PsRippleSizeResolver returns as its ResultTypeIds.
            Return PhotoshopPsRippleSizeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The key extends photoshop.psripplesize with the lower-case member name.
            Return "photoshop.psripplesize.pslargeripple"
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
            ' Subject PhotoshopPsRippleSizeType.Id and result IntegerType.Id.
            MyBase.New("noparam", attributes, PhotoshopPsRippleSizeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Parameterless accessors only.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 3, the highest ripple value.
            Dim r As Result = IntegerType.Result(3)
            accessor.result = r
            ' resolved is set after result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Ripple-size constant psMediumRipple, yielding 2.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psMediumRippleResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Registers this constant's single action.
        Dim action As New psMediumRippleResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psMediumRipple"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Applies to the ripple-size enumeration type.
            Return PhotoshopPsRippleSizeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Dotted key under photoshop.psripplesize.
            Return "photoshop.psripplesize.psmediumripple"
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
            ' Must stay equal to the outer type properties.
            MyBase.New("noparam", attributes, PhotoshopPsRippleSizeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Declines any accessor lacking Has0Params.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 2, between the small and large ripple values.
            Dim r As Result = IntegerType.Result(2)
            accessor.result = r
            ' The accessor is marked resolved after the result is set.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Group resolver PsRippleSize. It applies to PhotoshopType and yields PhotoshopPsRippleSizeType,
''' the subject type of the three ripple constants.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsRippleSizeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' None rather than noparam, consistent with the other two group resolvers.
        Dim action As New PsRippleSizeResolver.action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsRippleSize"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Yields the ripple-size enumeration type, which links this group to its members.
            Return PhotoshopPsRippleSizeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Applies to PhotoshopType.
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Group key that each ripple member key extends.
            Return "photoshop.psripplesize"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Uses the group name as the image key.
            Return "psripplesize"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Photoshop type as subject and the ripple-size type as result.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsRippleSizeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Has0Params is required, as for every action in this file.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' A valueless Result whose only content is its TypeId.
            Dim r As New Result()
            ' Matches ResultTypeIds so the Result reports the declared type.
            r.TypeId = PhotoshopPsRippleSizeType.Id
            accessor.result = r
            ' resolved is set last, after the Result is stored.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Ripple-size constant psSmallRipple, yielding 1, the lowest ripple value.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psSmallRippleResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Single noparam action registration.
        Dim action As New psSmallRippleResolver.action_noparam(ResolverActionAttributes.noparam)
        _actions.Add(action)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psSmallRipple"
        End Get

    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Subject is PhotoshopPsRippleSizeType.
            Return PhotoshopPsRippleSizeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Lower-case key under the ripple-size group.
            Return "photoshop.psripplesize.pssmallripple"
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
            ' Subject, then result type id, as in every action constructor here.
            MyBase.New("noparam", attributes, PhotoshopPsRippleSizeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Handles only the Has0Params form.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Fixed value 1, one below psMediumRipple's 2.
            Dim r As Result = IntegerType.Result(1)
            accessor.result = r
            ' Marks the accessor resolved after storing the result.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
