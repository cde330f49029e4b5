' Exposes three integer constants under the PhotoshopPsColorProfileTypeType subject, plus a group
' resolver that produces that subject from a PhotoshopType. PsColorProfileTypeResolver returns a
' result carrying only PhotoshopPsColorProfileTypeType.Id. The constant resolvers declare that id
' as their subject and return 1, 2 or 3. Every action here accepts only parameterless access and
' marks the accessor resolved.
Imports cyrevan.script.common
Imports System.ComponentModel.Composition

''' <summary>
''' The MEF Export attribute makes the resolver discoverable under the IElementResolver contract,
''' which is the only way this file exposes it.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCustomResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Shared Id returned by TypeId. The prefix "photoshop.pscolorprofiletype" is the group
    ''' resolver's own Id, so constant ids extend it by one segment.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorprofiletype.pscustom"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psCustom"
        End Get
    End Property

    ''' <summary>
    ''' The result type is integer and the subject type is the profile type. Both must match the ids
    ''' given to the action's base constructor.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorProfileTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' The shared "constant" key, used by all three profile constants here.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' Adds one SecurityModelConstant action to the inherited _actions list; nothing else is
    ''' registered.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action = New action_noparam(ResolverActionAttributes.SecurityModelConstant)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        ''' <summary>
        ''' Base arguments in order: action name, attributes, subject type id, result type id.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsColorProfileTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Declines any access with parameters by returning False; only accessor.Has0Params passes.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Leaves resolver, scope and context unused, then stores, flags and returns the result on
        ''' the accessor.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 3, the highest of the three profile constants (psNoResolver 1,
            ' psWorkingResolver 2, this one 3).
            Dim res = IntegerType.Result(3)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Profile constant resolver with the same layout as psCustomResolver.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNoResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorprofiletype.psno"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psNo"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorProfileTypeType.Id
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
            MyBase.New("noparam", attributes, PhotoshopPsColorProfileTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 1 for every parameterless access on a PhotoshopPsColorProfileTypeType
            ' subject.
            Dim res = IntegerType.Result(1)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' Profile constant resolver differing from its siblings only in Id, Name and number.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psWorkingResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorprofiletype.psworking"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psWorking"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsColorProfileTypeType.Id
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
            MyBase.New("noparam", attributes, PhotoshopPsColorProfileTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Returns 2, between psNoResolver's 1 and psCustomResolver's 3.
            Dim res = IntegerType.Result(2)
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class


''' <summary>
''' Group resolver whose result type is the profile type and whose subject type is PhotoshopType.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsColorProfileTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.pscolorprofiletype"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsColorProfileType"
        End Get
    End Property

    ''' <summary>
    ''' Result and subject are reversed relative to the constants, which is what lets a
    ''' PhotoshopType subject reach them.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsColorProfileTypeType.Id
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
            Return "pscolorprofiletype"
        End Get
    End Property

    Protected Overrides Sub InitializeMetadata()
        ' Registered with ResolverActionAttributes.None rather than SecurityModelConstant.
        Dim action = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(action)
    End Sub

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Subject PhotoshopType.Id and result PhotoshopPsColorProfileTypeType.Id, matching the
            ' outer properties.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsColorProfileTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Builds a Result whose only assigned member is TypeId, so it carries the profile type id
        ''' and no value.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            Dim res = New Result()
            res.TypeId = PhotoshopPsColorProfileTypeType.Id
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
