' Publishes the purge-target enumeration to scripts. PsPurgeTargetResolver maps a parameterless
' reference on a Photoshop subject to a Result carrying only the PhotoshopPsPurgeTargetType id.
' Four member resolvers take that type as their subject and each returns a fixed integer:
' psUndoCaches 1, psHistoryCaches 2, psClipboardCache 3 and psAllCaches 4. Every resolver adds
' exactly one nested action in InitializeMetadata. That action's CanHandle accepts only
' parameterless access, and its Execute stores the Result on the accessor, marks it resolved and
' returns it. All five classes are MEF exports under IElementResolver.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' psAllCachesResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psAllCachesResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Static Or Property sets both flags on the single action. This registers psAllCaches the same
    ''' way as the other cache members and not like the type resolver, which uses None.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            ' Name is the script-facing mixed-case spelling. The last segment of Id below is this
            ' name in lowercase.
            Return "psAllCaches"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    ''' <summary>
    ''' The subject is the purge-target type, so this constant applies to values typed
    ''' PhotoshopPsPurgeTargetType, such as the one PsPurgeTargetResolver's action returns, rather
    ''' than to a Photoshop subject.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPurgeTargetType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspurgetarget.psallcaches"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' Every member constant in this file reports the image key constant, while the type resolver
    ''' reports its own lowercase type name.
    ''' </summary>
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
            ' The subject id is passed before the result id, the same pair the outer class reports
            ' through SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsPurgeTargetType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' This is the largest of the four cache constants. The set runs from 1 to 4 across
            ' psUndoCaches, psHistoryCaches, psClipboardCache and this class.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(4)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psClipboardCacheResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psClipboardCacheResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psClipboardCache"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPurgeTargetType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The Id extends photoshop.pspurgetarget with .psclipboardcache. TypeId returns this
            ' same string, so both lookups agree.
            Return "photoshop.pspurgetarget.psclipboardcache"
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
            MyBase.New("noparam", attributes, PhotoshopPsPurgeTargetType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        ''' <summary>
        ''' A call written with arguments is not handled here because Has0Params is the only test.
        ''' The resolver, scope and context arguments go unused.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Yields the integer 3. Execute never reads the subject, so the value is the same for
            ' any purge-target instance it is applied to.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(3)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psHistoryCachesResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psHistoryCachesResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psHistoryCaches"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsPurgeTargetType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' Follows the same pattern as the other members: the purge-target type Id, a dot, and
            ' Name in lowercase.
            Return "photoshop.pspurgetarget.pshistorycaches"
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
            MyBase.New("noparam", attributes, PhotoshopPsPurgeTargetType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Returns 2, which places this constant between psUndoCaches at 1 and psClipboardCache
            ' at 3.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(2)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' PsPurgeTargetResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PsPurgeTargetResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Passes None instead of Static Or Property. This flag value is the only difference in
        ' registration between this enumeration-type entry and its four constants.
        Dim noparamAction = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsPurgeTarget"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The result is the purge-target type and the subject is the Photoshop type. This is
            ' the step by which a script moves from the Photoshop object to this enumeration.
            Return PhotoshopPsPurgeTargetType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspurgetarget"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' The image key is the lowercase type name rather than constant.
            Return "pspurgetarget"
        End Get
    End Property

    ''' <summary>
    ''' action_noparam
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is PhotoshopType.Id and the result is PhotoshopPsPurgeTargetType.Id,
            ' reversed relative to the constant actions, whose subject is the purge-target type.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsPurgeTargetType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' A new Result is created on each call with only TypeId set. Nothing is cached, so
            ' every resolution hands back a separate object.
            Dim resultValue As Result = New Result
            resultValue.TypeId = PhotoshopPsPurgeTargetType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psUndoCachesResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psUndoCachesResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psUndoCaches"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject type is shared with the other three cache constants, which makes all
            ' four members of one enumeration.
            Return PhotoshopPsPurgeTargetType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pspurgetarget.psundocaches"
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
            MyBase.New("noparam", attributes, PhotoshopPsPurgeTargetType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Returns 1, the lowest of the cache constants in this file.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(1)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
