' Maps seven layer-kind names to fixed integers for the scripting engine. Each class is exported
' through MEF as an IElementResolver, so a composition container can find it without being
' registered by hand. Each resolver owns one nested action, added in InitializeMetadata, that
' accepts only a zero-argument access on a PhotoshopPsLayerKindType subject and answers with an
' IntegerType result. CanHandle accepts or rejects the accessor; Execute writes the integer into
' the accessor, marks it resolved and returns it. The metadata properties give the script name,
' the subject and result type ids, a dotted id of the form photoshop.pslayerkind plus the
' lower-case name, and the key "constant".
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.script.photoshop.types

'''<summary>
'Resolves to an enumerated value representing:
'psPosterizeLayer
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psPosterizeLayerResolver : Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Nested action that carries the resolver's only behaviour. Every resolver class declares its
    ''' own action_noparam, so the same nested name in another class refers to a different type.
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction
        ''' <summary>
        ''' Passes the action name "noparam", the caller's attributes, the subject type id
        ''' PhotoshopPsLayerKindType.Id and the result type id IntegerType.Id to the base. These
        ''' match SubjectTypeIds and ResultTypeIds on the outer class, so changing one without the
        ''' other would make the action and its resolver disagree about types.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts the accessor only when it carries no parameters. An access to psPosterizeLayer
        ''' with one argument gets False here, so this action is not applied to it.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Produces the constant without reading the subject. For psPosterizeLayer the accessor
        ''' ends up holding IntegerType.Result(16) with resolved set to True, and that same result
        ''' object is returned.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim resultValue As Result = IntegerType.Result(16)

            ' set result
            accessor.result = resultValue
            ' The flag is set only after result is assigned, so anything that checks it finds the
            ' value already in place.
            accessor.resolved = True
            ' Returns the value stored on the accessor rather than the local, so the returned
            ' value and the stored result are the same reference.
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Adds the single action to the inherited _actions list, flagged Constant. Because it is the
    ''' only entry, a zero-argument access is the only form this resolver handles.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    ''' <summary>
    ''' Script-facing member name. It matches the tail of Id except for letter case.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psPosterizeLayer"
        End Get
    End Property

    ''' <summary>
    ''' Same id the action passes as its result type, so the declared type and the produced type
    ''' agree.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Layer-kind subject type shared by all seven resolvers in this file.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so the id can be read without an instance. It follows the pattern
    ''' photoshop.pslayerkind plus the lower-case member name.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pslayerkind.psposterizelayer"
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared Id, so the instance identifier and the class-level identifier cannot
    ''' drift apart.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every constant member in this document returns "constant" here, while the enumeration
    ''' resolvers return a key of their own type.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psSelectiveColorLayer
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psSelectiveColorLayerResolver : Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Same shape as the posterize action. Only the integer in Execute and the metadata strings
    ''' differ among the resolvers of this file.
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' A zero-argument access yields IntegerType.Result(11).
            Dim resultValue As Result = IntegerType.Result(11)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' The single Constant action, as in every member resolver.
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psSelectiveColorLayer"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Follows the same photoshop.pslayerkind prefix as the other layer-kind ids.
            Return "photoshop.pslayerkind.psselectivecolorlayer"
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
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psSmartObjectLayer
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psSmartObjectLayerResolver : Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Declares the same layer-kind subject and integer result as its siblings.
    ''' </summary>
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' A zero-argument access yields IntegerType.Result(17), the largest layer-kind value
            ' before the video layer.
            Dim resultValue As Result = IntegerType.Result(17)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psSmartObjectLayer"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The lower-case name appended to the shared layer-kind prefix.
            Return "photoshop.pslayerkind.pssmartobjectlayer"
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
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psSolidFillLayer
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psSolidFillLayerResolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 3. psPrime105 and psBackgroundColorMatte also return 3 under different
            ' subject types, so the integer alone does not tell which member produced it.
            Dim resultValue As Result = IntegerType.Result(3)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psSolidFillLayer"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Id for the solid-fill member under the layer-kind prefix.
            Return "photoshop.pslayerkind.pssolidfilllayer"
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
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psTextLayer
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psTextLayerResolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 2. psPrime35 returns the same integer under the lens-type subject.
            Dim resultValue As Result = IntegerType.Result(2)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psTextLayer"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The text-layer id shares the photoshop.pslayerkind prefix.
            Return "photoshop.pslayerkind.pstextlayer"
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
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psThresholdLayer
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psThresholdLayerResolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' A zero-argument access yields IntegerType.Result(15).
            Dim resultValue As Result = IntegerType.Result(15)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psThresholdLayer"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Threshold-layer id under the same prefix.
            Return "photoshop.pslayerkind.psthresholdlayer"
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
End Class

'''<summary>
'Resolves to an enumerated value representing:
'psVideoLayer
'</summary>
<Export(GetType(IElementResolver))> _
Public Class psVideoLayerResolver : Inherits AbstractPhotoshopResolver
    Public Class action_noparam : Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsLayerKindType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Yields 21. Across this file the integers are 16, 11, 17, 3, 2, 15 and 21, with none
            ' repeated, so a new layer kind given one of these values would make two names resolve
            ' to the same integer.
            Dim resultValue As Result = IntegerType.Result(21)

            ' set result
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Protected Overrides Sub InitializeMetadata()
        ' Registered with Constant like the other six layer-kind resolvers.
        Dim onoparam As New action_noparam(ResolverActionAttributes.Constant)
        _actions.Add(onoparam)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psVideoLayer"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsLayerKindType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pslayerkind.psvideolayer"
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
End Class
