' Exposes named integer constants to the script resolver as zero-argument members, grouped under
' two subject types: PhotoshopPsColorModelType and PhotoshopPsColorPickerType.
' PsColorPickerResolver maps a PhotoshopType subject to a typed result that carries
' PhotoshopPsColorPickerType.Id. The picker constant resolvers declare that same id as their
' subject and return fixed integers, so a script reaches a picker constant in two steps. The color
' model constant resolvers follow the same pattern, with PhotoshopPsColorModelType.Id as their
' subject. Every resolver here registers exactly one action; that action accepts only
' parameterless access and writes its result back into the accessor.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The MEF Export attribute publishes the class under the IElementResolver contract, so a
''' composition container can discover it without explicit registration. Without the attribute, the
''' container never sees this constant.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psHSBModelResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The shared Id is also what TypeId returns. Its dotted prefix "photoshop.pscolormodel" is
    ''' shared by the four color model constants in this file, and a constant added to the group
    ''' uses the same prefix.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolormodel.pshsbmodel"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psHSBModel"
        End Get
    End Property

    ''' <summary>
    ''' ResultTypeIds and SubjectTypeIds advertise the same pair of type ids that action_noparam
    ''' passes to its base constructor. If one side changes without the other, the resolver's
    ''' declared signature and its action's signature disagree.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorModelType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every constant resolver in this file returns the key "constant", while the group resolver
    ''' PsColorPickerResolver returns a key of its own.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' Registers the single action in the inherited _actions list, flagged
    ''' ResolverActionAttributes.SecurityModelConstant; the group resolver PsColorPickerResolver
    ''' uses ResolverActionAttributes.None instead.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.SecurityModelConstant)
        _actions.Add(action)
    End Sub

    ''' <summary>
    ''' Each resolver nests its own action_noparam, so the identical names never collide. The
    ''' enclosing class decides which one its InitializeMetadata constructs.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base arguments are the action name, the attributes, the subject type id and the
            ' result type id, in that order. Swapping the last two would invert the declared
            ' mapping.
            MyBase.New("noparam", attributes, PhotoshopPsColorModelType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Accepts the call only when accessor.Has0Params is true. Any access with parameters makes
        ''' this action decline by returning False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Ignores resolver, scope and context, so the outcome never depends on the subject
        ''' instance. It stores the result on the accessor, sets accessor.resolved to True and
        ''' returns the stored object, so a caller can read the same value from either place.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' For any parameterless access on a PhotoshopPsColorModelType subject, this yields the
            ' integer result 5, built through IntegerType.Result.
            Dim res = IntegerType.Result(5)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Color model constant resolver with the same structure as psHSBModelResolver; only Id, Name and
''' the returned number differ.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLabModelResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolormodel.pslabmodel"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psLabModel"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorModelType.Id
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

    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.SecurityModelConstant)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorModelType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 4. psPlugInColorPickerResolver also returns 4, but under
            ' PhotoshopPsColorPickerType.Id, so the two share a value and not a subject type.
            Dim res = IntegerType.Result(4)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Color model constant resolver built like the others in this group; it differs only in Id, Name
''' and the constant it returns.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNoModelResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolormodel.psnomodel"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNoModel"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorModelType.Id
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

    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.SecurityModelConstant)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorModelType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 50, which does not continue the 2, 4, 5 values of the other model constants
            ' in this file. It cannot be derived from their order and has to stay an explicit
            ' literal.
            Dim res = IntegerType.Result(50)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Color model constant resolver mirroring psHSBModelResolver, returning 2.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psRGBModelResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolormodel.psrgbmodel"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psRGBModel"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorModelType.Id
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

    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.SecurityModelConstant)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorModelType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 2, the same number that psAppleColorPickerResolver returns. The two stay
            ' distinct because their SubjectTypeIds differ.
            Dim res = IntegerType.Result(2)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' First of the picker constants. Its subject is PhotoshopPsColorPickerType.Id, the same type id
''' that PsColorPickerResolver writes into the result it produces.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psAdobeColorPickerResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorpicker.psadobecolorpicker"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psAdobeColorPicker"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorPickerType.Id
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

    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.SecurityModelConstant)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject and result ids here must match SubjectTypeIds and ResultTypeIds above. The
            ' picker constants use the picker type, not the model type, as their subject.
            MyBase.New("noparam", attributes, PhotoshopPsColorPickerType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 1. The four picker constants in this file take 1 through 4 with no repeats:
            ' this one 1, psAppleColorPickerResolver 2, psWindowsColorPickerResolver 3 and
            ' psPlugInColorPickerResolver 4.
            Dim res = IntegerType.Result(1)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Picker constant resolver with the same structure as psAdobeColorPickerResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psAppleColorPickerResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorpicker.psapplecolorpicker"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psAppleColorPicker"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorPickerType.Id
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

    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.SecurityModelConstant)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorPickerType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 2 for every parameterless access on a picker subject.
            Dim res = IntegerType.Result(2)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Group resolver that turns a PhotoshopType subject into a value typed
''' PhotoshopPsColorPickerType.Id. That type is the subject every picker constant resolver in this
''' file declares.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsColorPickerResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorpicker"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsColorPicker"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' Runs in the opposite direction from the constants: the result is the picker type and
            ' the subject is PhotoshopType.
            Return PhotoshopPsColorPickerType.Id
        End Get
    End Property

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
    ''' Returns its own image key "pscolorpicker" instead of the shared "constant" key.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pscolorpicker"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' Flagged ResolverActionAttributes.None rather than SecurityModelConstant. This is the
        ' only registration difference from the constant resolvers.
        Dim action = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject PhotoshopType.Id and result PhotoshopPsColorPickerType.Id, matching the
            ' outer class's SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsColorPickerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Creates a bare Result and assigns only its TypeId, so the returned object carries the
        ''' picker type id but no value of its own. The picker constant resolvers declare this same
        ''' id as their subject.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim res = New Result()
            res.TypeId = PhotoshopPsColorPickerType.Id
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Picker constant resolver built like psAdobeColorPickerResolver, with its own Id, Name and
''' number.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psPlugInColorPickerResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorpicker.psplugincolorpicker"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPlugInColorPicker"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorPickerType.Id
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

    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.SecurityModelConstant)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorPickerType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 4, the highest picker constant here. psLabModelResolver returns the same
            ' number under the model subject type.
            Dim res = IntegerType.Result(4)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Picker constant resolver sharing the structure of the other picker constants.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psWindowsColorPickerResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorpicker.pswindowscolorpicker"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psWindowsColorPicker"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorPickerType.Id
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

    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.SecurityModelConstant)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorPickerType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 3 for every parameterless access on a PhotoshopPsColorPickerType subject.
            Dim res = IntegerType.Result(3)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
