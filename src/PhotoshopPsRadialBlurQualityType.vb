' Exposes the radial-blur quality setting to the script engine through two MEF-exported element
' resolvers. psRadialBlurGoodResolver resolves a constant of the quality type to the integer 2.
' PsRadialBlurQualityResolver starts from the Photoshop type and yields a value-less Result tagged
' with the quality type Id. Each resolver adds one nested action in InitializeMetadata, and that
' action accepts only an access with no parameters. When it runs, the action stores its Result on
' the accessor and flags the accessor resolved. The quality type Id links the two resolvers: it is
' the result type of one and the subject type of the other.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' MEF composition picks this class up through the Export attribute under the IElementResolver
''' contract.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psRadialBlurGoodResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Kept empty so MEF can create the part with a parameterless constructor; the action list is
    ''' built in InitializeMetadata instead.
    ''' </summary>
    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' The attributes value is 128, as in every constant resolver here, while the type
        ' resolvers pass 0.
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psRadialBlurGood"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsRadialBlurQualityType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Concatenates to "photoshop.psradialblurquality.psradialblurgood", which is
            ' PsRadialBlurQualityResolver's Id string followed by a lowercase member segment.
            Return "photoshop.psradialblurquality." + "psradialblurgood"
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

        Public Sub New(attributes As ResolverActionAttributes)
            ' Subject and result type Ids go in the same pairing the outer class reports through
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsRadialBlurQualityType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any parameter on the access makes the action decline, so only the bare form is
            ' handled.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Wraps the fixed integer 2 as an integer-typed Result; nothing from scope or context
            ' affects it.
            Dim res As Result = IntegerType.Result(2)
            ' The result is stored before resolved is set, so the accessor is not flagged resolved
            ' while it is empty.
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class PsRadialBlurQualityResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Attributes 0 marks this as the type resolver rather than a constant.
        Dim action0 As New action_noparam(0)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsRadialBlurQuality"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsRadialBlurQualityType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop." + "psradialblurquality"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psradialblurquality"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Photoshop type in, quality type out: the reverse direction of the constant's action
            ' above.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsRadialBlurQualityType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The fresh Result carries no value; its TypeId is the same quality type Id that
            ' psRadialBlurGoodResolver names as its subject.
            Dim res As New Result()
            res.TypeId = PhotoshopPsRadialBlurQualityType.Id
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
