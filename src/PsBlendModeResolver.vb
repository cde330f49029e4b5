' Resolves Photoshop blend modes in two steps. PsBlendMode is reached from a Photoshop value and
' yields an empty result typed as the blend-mode type. psColorBlend takes that blend-mode type as
' its subject and yields a fixed integer. Each resolver registers one parameterless action whose
' base constructor repeats the resolver's subject and result type ids.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class PsBlendModeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registered with NoImage, unlike the constant members, which use Image128.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.NoImage)
        _actions.Add(act)

    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsBlendMode"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    ''' <summary>
    ''' The subject is the Photoshop type itself, which puts PsBlendMode one level above the
    ''' constant members.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Uses its own image key rather than "constant", which the leaf members share.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psblendmode"
        End Get
    End Property


    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject PhotoshopType and the result PhotoshopPsBlendModeType here must match
            ' the resolver's SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsBlendModeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only an access without arguments is accepted; supplying any parameter makes the
            ' action decline.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The Result carries only a type id and no value. Because that id equals
            ' psColorBlend's SubjectTypeIds, the output can serve as the subject for psColorBlend.
            Dim r = New Result
            r.TypeId = PhotoshopPsBlendModeType.Id
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class psColorBlendResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psColorBlend"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Takes the blend-mode type as its subject, so it applies to what PsBlendMode
            ' produces.
            Return PhotoshopPsBlendModeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psblendmode.pscolorblend"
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
            MyBase.New("noparam", attributes, PhotoshopPsBlendModeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Returns the fixed integer 22 and sets resolved before returning, the same way as the
            ' other constant actions.
            Dim r = IntegerType.Result(22)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
