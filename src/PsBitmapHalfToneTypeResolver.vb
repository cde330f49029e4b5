' Exposes two constant members of the Photoshop bitmap conversion type to the script resolver
' system, one for halftone screen and one for pattern dither. Each resolver registers a single
' action in InitializeMetadata, and that action accepts only parameterless access. When it runs,
' it writes a fixed integer into the accessor and marks it resolved. The resolvers' subject and
' result type ids match the ids passed to their action's base constructor, so the two must be kept
' in step.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The Export attribute publishes this class under the IElementResolver contract, so a MEF
''' container importing that contract discovers it without explicit registration.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psHalftoneScreenResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Adds one action to _actions, so the no-parameter form is the only way this member can be
    ''' resolved.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psHalftoneScreen"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' Attaches the member to bitmap conversion type values, while ResultTypeIds declares that
    ''' evaluating it yields an integer.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitmapConversionTypeType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared so callers can refer to this member's id without an instance, and TypeId returns the
    ''' same string.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psbitmapconversiontype.pshalftonescreen"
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
            ' The subject and result ids here repeat SubjectTypeIds and ResultTypeIds; changing
            ' one side without the other would make the action disagree with its resolver.
            MyBase.New("noparam", attributes, PhotoshopPsBitmapConversionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Any argument at all makes this return False, so a call with parameters is not
            ' handled by this action.
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The value 4 is fixed, and the result is stored on the accessor and flagged resolved,
            ' so callers can read it from the accessor as well as from the return value.
            Dim r = IntegerType.Result(4)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class

<Export(GetType(IElementResolver))> _
Public Class psPatternDitherResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim act = New action_noparam(ResolverActionAttributes.Image128)
        _actions.Add(act)

    End Sub
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psPatternDither"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsBitmapConversionTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psbitmapconversiontype.pspatterndither"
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
            MyBase.New("noparam", attributes, PhotoshopPsBitmapConversionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Same pattern as the halftone screen action, but the fixed value here is 2.
            Dim r = IntegerType.Result(2)
            accessor.result = r
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
