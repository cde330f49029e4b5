' Provides the radial blur enumerations to scripts. PsRadialBlurMethodResolver maps a
' parameterless reference on a Photoshop subject to a Result tagged only with
' PhotoshopPsRadialBlurMethodType. psSpin and psZoom take that method type as their subject and
' yield 1 and 2. psRadialBlurBest and psRadialBlurDraft instead take
' PhotoshopPsRadialBlurQualityType as their subject and yield 3 and 1, so two members here share
' the value 1 while belonging to different subject types. Every class is a MEF IElementResolver
' export that registers one nested action, gated by a zero-parameter CanHandle before Execute
' stores and returns its Result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' PsRadialBlurMethodResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PsRadialBlurMethodResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The flags are None, which sets this entry for the method type apart from the four
        ' constant resolvers in the file, which pass Static Or Property.
        Dim noparamAction = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsRadialBlurMethod"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is the method type and the subject is Photoshop. This resolver is the
            ' step from the Photoshop object to the radial blur method enumeration.
            Return PhotoshopPsRadialBlurMethodType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' This Id is the prefix of the psSpin and psZoom Ids. The quality members use
            ' photoshop.psradialblurquality instead.
            Return "photoshop.psradialblurmethod"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "psradialblurmethod"
        End Get
    End Property

    ''' <summary>
    ''' action_noparam
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Passes the subject first and the result second, matching the outer class's
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsRadialBlurMethodType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' A new Result is built on each call with only TypeId assigned. psSpin and psZoom
            ' accept this type as their subject.
            Dim resultValue As Result = New Result
            resultValue.TypeId = PhotoshopPsRadialBlurMethodType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psSpinResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psSpinResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psSpin"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is the method type produced by PsRadialBlurMethodResolver, not the
            ' quality type used by the last two classes in this file.
            Return PhotoshopPsRadialBlurMethodType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psradialblurmethod.psspin"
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

    ''' <summary>
    ''' action_noparam
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsRadialBlurMethodType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only parameterless use is handled; an argument list makes this action decline.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' psSpin evaluates to 1, the same integer as psRadialBlurDraft. The two are told apart
            ' by their subject types and Ids, not by their values.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(1)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psZoomResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psZoomResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psZoom"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsRadialBlurMethodType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The Id is the method type's Id with .pszoom appended, which is Name in lowercase.
            Return "photoshop.psradialblurmethod.pszoom"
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

    ''' <summary>
    ''' action_noparam
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsRadialBlurMethodType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' psZoom gives 2, so the two method members take the values 1 and 2.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(2)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psRadialBlurBestResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psRadialBlurBestResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psRadialBlurBest"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is PhotoshopPsRadialBlurQualityType.Id. This constant and
            ' psRadialBlurDraft therefore form a separate enumeration from psSpin and psZoom, even
            ' though they share this file.
            Return PhotoshopPsRadialBlurQualityType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The Id prefix photoshop.psradialblurquality differs from the method members' prefix
            ' and follows the subject type rather than the file.
            Return "photoshop.psradialblurquality.psradialblurbest"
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

    ''' <summary>
    ''' action_noparam
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Declares the quality type as the subject. If SubjectTypeIds above changes, this id
            ' has to change with it, or the action and the resolver disagree.
            MyBase.New("noparam", attributes, PhotoshopPsRadialBlurQualityType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' psRadialBlurBest yields 3, while psRadialBlurDraft yields 1.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(3)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psRadialBlurDraftResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psRadialBlurDraftResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psRadialBlurDraft"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Shares the quality subject with psRadialBlurBest, so both resolve against the same
            ' value type.
            Return PhotoshopPsRadialBlurQualityType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psradialblurquality.psradialblurdraft"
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

    ''' <summary>
    ''' action_noparam
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsRadialBlurQualityType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' psRadialBlurDraft yields 1, lower than psRadialBlurBest's 3. Like every Execute
            ' here, it reads no input, so the number is fixed.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(1)
            accessor.result = resultValue
            accessor.resolved = True
            ' Returning accessor.result hands back the object just stored, so a caller can use
            ' either the return value or the accessor.
            Return accessor.result
        End Function
    End Class
End Class
