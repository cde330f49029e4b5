' Defines resolvers for the reference-form type, plus two more rasterize-type constants, all
' exported to MEF as IElementResolver. psShape and psTextContents take the rasterize type as
' subject and return 2 and 1, and their Ids extend "photoshop.psrasterizetype".
' psReferenceClassType and psReferenceEnumeratedType take the reference-form type as subject and
' return 7 and 5. PsReferenceFormTypeResolver starts from the Photoshop type and returns a
' value-less Result tagged with the reference-form type Id, which is the subject of the two
' reference constants. Each class registers one nested action in InitializeMetadata that accepts
' only parameterless access. In Execute, that action stores the Result on the accessor and sets
' resolved.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Discovered by MEF through Export; composition creates it with the empty constructor below.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psShapeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' The single action added here is the only path by which this resolver produces a value.
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psShape"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is the rasterize type, the same one the psEntireLayer group of constants
            ' uses.
            Return PhotoshopPsRasterizeTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Concatenates to "photoshop.psrasterizetype.psshape", under the rasterize-type prefix
            ' rather than the reference-form one.
            Return "photoshop.psrasterizetype." + "psshape"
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
            MyBase.New("noparam", attributes, PhotoshopPsRasterizeTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only a parameterless access passes this check; supplying arguments makes the action
            ' decline.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Shape maps to 2. With text contents at 1 and the other rasterize constants at 3 to
            ' 6, each rasterize-type value shown is distinct.
            Dim res As Result = IntegerType.Result(2)
            accessor.result = res
            ' The result is written first and resolved second, so the flag is never raised over an
            ' unset result here.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psTextContentsResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            ' Name is mixed case, while Id below is the lowercase dotted form.
            Return "psTextContents"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsRasterizeTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Concatenates to "photoshop.psrasterizetype.pstextcontents".
            Return "photoshop.psrasterizetype." + "pstextcontents"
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
            ' Pairs the rasterize type as subject with integer as result, mirroring the outer
            ' class's properties.
            MyBase.New("noparam", attributes, PhotoshopPsRasterizeTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Text contents maps to 1, the lowest of the rasterize-type constants shown.
            Dim res As Result = IntegerType.Result(1)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psReferenceClassTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Passes attributes 128, the value all constant resolvers here pass.
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psReferenceClassType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject switches to the reference-form type, the same type
            ' PsReferenceFormTypeResolver reports as its result.
            Return PhotoshopPsReferenceFormTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Concatenates to "photoshop.psreferenceformtype.psreferenceclasstype"; its prefix
            ' equals PsReferenceFormTypeResolver's Id string.
            Return "photoshop.psreferenceformtype." + "psreferenceclasstype"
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
            ' Subject and result here must stay in step with SubjectTypeIds and ResultTypeIds
            ' above, which give the same pair.
            MyBase.New("noparam", attributes, PhotoshopPsReferenceFormTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Reference class type maps to 7.
            Dim res As Result = IntegerType.Result(7)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psReferenceEnumeratedTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psReferenceEnumeratedType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsReferenceFormTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Concatenates to "photoshop.psreferenceformtype.psreferenceenumeratedtype".
            Return "photoshop.psreferenceformtype." + "psreferenceenumeratedtype"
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
            MyBase.New("noparam", attributes, PhotoshopPsReferenceFormTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Accepts only an access with zero parameters, the same rule every action here
            ' applies.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Enumerated type maps to 5. psEntireLayer also yields 5, but the two have different
            ' subject types, so they sit in separate sets of values.
            Dim res As Result = IntegerType.Result(5)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class PsReferenceFormTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Attributes 0, like the other type resolvers, rather than the constants' 128.
        Dim action0 As New action_noparam(0)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsReferenceFormType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result type is the reference-form type that both reference constants name as
            ' their subject.
            Return PhotoshopPsReferenceFormTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is the Photoshop type, the same as for the radial-blur and rasterize
            ' type resolvers.
            Return PhotoshopType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Written as one literal rather than concatenated, but it has the same "photoshop."
            ' plus lowercase-name shape as the other type resolver Ids.
            Return "photoshop.psreferenceformtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' The image key is the type's own lowercase name instead of "constant".
            Return "psreferenceformtype"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Photoshop type is the subject and reference-form type the result, the reverse of the
            ' reference constants' pairing.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsReferenceFormTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Applies the same zero-parameter rule as the constants, so the type resolves only
            ' from a bare reference.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Carries no value, only the reference-form type Id that is set on the next line.
            Dim res As New Result()
            res.TypeId = PhotoshopPsReferenceFormTypeType.Id
            accessor.result = res
            ' Resolved is raised only after the typed Result is in place on the accessor.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
