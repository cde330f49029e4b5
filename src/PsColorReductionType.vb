' Exposes two integer constants under the PhotoshopPsColorReductionTypeType subject, plus a group
' resolver that maps a PhotoshopType to that subject. The group resolver returns a Result holding
' only the reduction type id. The constant resolvers take that id as their subject and return 2 or
' 5. Each action accepts only parameterless access.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The MEF Export attribute publishes the resolver under the IElementResolver contract for
''' discovery by a composition container.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psAdaptiveResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Shared Id returned by TypeId, one segment below the group resolver's Id
    ''' "photoshop.pscolorreductiontype".
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorreductiontype.psadaptive"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psAdaptive"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorReductionTypeType.Id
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

    ''' <summary>
    ''' Adds the single SecurityModelConstant action to the inherited _actions list.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.SecurityModelConstant)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' Base arguments are name, attributes, subject type id and result type id; they must agree
        ''' with SubjectTypeIds and ResultTypeIds above.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorReductionTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only for accessor.Has0Params; any parameterized access is declined.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Ignores every argument except accessor, on which it stores the result, sets resolved and
        ''' returns it.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 2 for every parameterless access.
            Dim res = IntegerType.Result(2)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Reduction constant resolver with the same structure as psAdaptiveResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psBlackWhiteReductionResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorreductiontype.psblackwhitereduction"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psBlackWhiteReduction"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorReductionTypeType.Id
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
            MyBase.New("noparam", attributes, PhotoshopPsColorReductionTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 5. The two reduction constants here are 2 and 5, so the values are not
            ' contiguous.
            Dim res = IntegerType.Result(5)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Group resolver from a PhotoshopType subject to the reduction type, the subject both constants
''' declare.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsColorReductionTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorreductiontype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsColorReductionType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsColorReductionTypeType.Id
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

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "pscolorreductiontype"
        End Get
    End Property

    ''' <summary>
    ''' Uses ResolverActionAttributes.None, unlike the SecurityModelConstant flag on the constants.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject PhotoshopType.Id and result PhotoshopPsColorReductionTypeType.Id, the
            ' reverse of the constants' pair.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsColorReductionTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns a Result with only TypeId assigned, so it carries the reduction type id without
        ''' a value.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim res = New Result()
            res.TypeId = PhotoshopPsColorReductionTypeType.Id
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
