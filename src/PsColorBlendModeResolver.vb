' Registers thirteen resolvers, each of which answers a script element of the Photoshop
' color-blend-mode type with one fixed integer. Every class is exported through MEF as an
' IElementResolver. In InitializeMetadata each class adds a single nested action_noparam to the
' inherited _actions list. When that action's CanHandle sees an accessor with no parameters,
' Execute wraps the class's integer in an IntegerType result, stores it on the accessor and marks
' the accessor resolved. The classes share no state; apart from the class name, only Name, Id and
' the integer differ between them.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The Export attribute lets a MEF composition container discover this class as an
''' IElementResolver, so the class is not constructed by hand here. Removing the attribute keeps the
''' container from finding it.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLightenBlendResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers the only action this resolver has. The Constant flag is passed straight to the
    ''' action's base constructor. Every resolver in this file uses the same flag.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Name is the identifier scripts use. Id below is this same string lowercased and
            ' placed under the photoshop.pscolorblendmode prefix, a pattern that every class in
            ' this file follows and that a new mode should copy.
            Return "psLightenBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' This must agree with the result type id the action passes to its base constructor,
            ' because both describe what the element evaluates to. Change them together or not at
            ' all.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Attaches the constant to the blend-mode type. The action constructor repeats this id
            ' as its subject, so the two stay in step.
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    ''' <summary>
    ''' Handles a bare reference with no arguments and answers it with the fixed mode number. It
    ''' reads nothing from scope or context.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The four base arguments are the action name, the attribute flags, and the same
            ' subject and result type ids that the enclosing resolver reports.
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only an accessor with zero parameters is accepted. An accessor carrying one or more
            ' parameters gets False, so this action never runs Execute for it.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The value 8 is the whole answer; no input changes it. It differs from the numbers
            ' returned by the other twelve blend-mode resolvers, so editing it risks a collision
            ' with another mode.
            Dim modeId As Integer = 8
            Dim outcome As Result = IntegerType.Result(modeId)
            ' The result is written onto the accessor before the resolved flag is set, so anything
            ' that checks resolved finds the value already in place. The return hands back the
            ' same object, so callers reading either the accessor or the return value see one
            ' result.
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Shared, so the id can be read without an instance. TypeId simply returns it, which keeps the
    ''' static id and the instance id identical.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorblendmode.pslightenblend"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            ' Every resolver in this file shares the "constant" image key.
            Return "constant"
        End Get
    End Property
End Class
''' <summary>
''' Has the same exported shape as the lighten resolver; only the name, the id and the mode number
''' differ.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLinearBurnBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLinearBurnBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Refuses any reference that carries arguments, so the fixed 7 is produced only for a
            ' plain reference.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 7. The numbers in this file do not follow the alphabetical order of the
            ' classes (lighten is 8, linear burn 7, linear dodge 11), so take each value from its
            ' own class and never derive it from a neighbour.
            Dim modeId As Integer = 7
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' This is the lowercase form of psLinearBurnBlend under the shared blend-mode prefix.
            Return "photoshop.pscolorblendmode.pslinearburnblend"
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
''' Exported constant resolver for psLinearDodgeBlend; it is built exactly like the other blend-mode
''' resolvers.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLinearDodgeBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLinearDodgeBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 11. Tracing a no-parameter accessor: CanHandle returns True, then
            ' Execute leaves result holding an integer 11 and resolved set to True.
            Dim modeId As Integer = 11
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' Keep this in step with Name; renaming the mode means changing both strings.
            Return "photoshop.pscolorblendmode.pslineardodgeblend"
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
''' Exported constant resolver for psLinearLightBlend.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLinearLightBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLinearLightBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result type is an integer, matching the IntegerType.Result call in Execute.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 16. Because each Execute call assigns accessor.result, it replaces
            ' whatever value the accessor held before.
            Dim modeId As Integer = 16
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' This lowercase id is also what TypeId reports for instances of this resolver.
            Return "photoshop.pscolorblendmode.pslinearlightblend"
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
''' Exported constant resolver for psLuminosityBlend.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLuminosityBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        ' Adds the single action to _actions; a resolver in this file has no other way to produce
        ' a value.
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLuminosityBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 23, the largest number used in this file.
            Dim modeId As Integer = 23
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' Follows the prefix-plus-lowercased-name rule shared by every blend-mode id.
            Return "photoshop.pscolorblendmode.psluminosityblend"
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
''' Exported constant resolver for psMultiplyBlend.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psMultiplyBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psMultiplyBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The subject is the blend-mode type, so this constant belongs with the other blend
            ' modes rather than with the color-model constants.
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 5. Like the others, this number is fixed; parameters, scope and context
            ' are never read.
            Dim modeId As Integer = 5
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercase id for psMultiplyBlend.
            Return "photoshop.pscolorblendmode.psmultiplyblend"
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
''' Exported constant resolver for psNormalBlendColor. Its name ends in Color rather than Blend, and
''' the id below keeps that suffix.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNormalBlendColorResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNormalBlendColor"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 2, the smallest number used in this file.
            Dim modeId As Integer = 2
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' Note the blendcolor ending, which mirrors the Name property above.
            Return "photoshop.pscolorblendmode.psnormalblendcolor"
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
''' Exported constant resolver for psOverlayBlend.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psOverlayBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psOverlayBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Gate on parameter count: with no parameters this returns True; with any parameters
            ' it falls through to False.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 12.
            Dim modeId As Integer = 12
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercase id for psOverlayBlend under the blend-mode prefix.
            Return "photoshop.pscolorblendmode.psoverlayblend"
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
''' Exported constant resolver for psPinLightBlend.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPinLightBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPinLightBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids here must match SubjectTypeIds and ResultTypeIds on the
            ' enclosing resolver.
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 17.
            Dim modeId As Integer = 17
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercase id for psPinLightBlend.
            Return "photoshop.pscolorblendmode.pspinlightblend"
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
''' Exported constant resolver for psSaturationBlendColor; like psNormalBlendColor, its name ends in
''' Color.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psSaturationBlendColorResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psSaturationBlendColor"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 21. Paired with the example flow, a plain reference ends with resolved
            ' True and an integer 21 as the result.
            Dim modeId As Integer = 21
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' Keeps the blendcolor ending that matches Name.
            Return "photoshop.pscolorblendmode.pssaturationblendcolor"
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
''' Exported constant resolver for psScreenBlend.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psScreenBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psScreenBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 9, which sits next to lighten's 8 numerically.
            Dim modeId As Integer = 9
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercase id for psScreenBlend.
            Return "photoshop.pscolorblendmode.psscreenblend"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Shares the constant image key with every other blend-mode resolver.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property
End Class
''' <summary>
''' Exported constant resolver for psSoftLightBlend.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psSoftLightBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psSoftLightBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 13.
            Dim modeId As Integer = 13
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercase id for psSoftLightBlend.
            Return "photoshop.pscolorblendmode.pssoftlightblend"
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
''' Exported constant resolver for psVividLightBlend, the last of the thirteen blend-mode classes.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psVividLightBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim action_noparam As New action_noparam(ResolverActionAttributes.Constant)
        Me._actions.Add(action_noparam)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psVividLightBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorBlendModeType.Id
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Resolves to 15. Across the file the values used are 2, 5, 7, 8, 9, 11, 12, 13, 15,
            ' 16, 17, 21 and 23, with no repeats.
            Dim modeId As Integer = 15
            Dim outcome As Result = IntegerType.Result(modeId)
            accessor.result = outcome
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Shared ReadOnly Property Id As String
        Get
            ' Lowercase id for psVividLightBlend.
            Return "photoshop.pscolorblendmode.psvividlightblend"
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
