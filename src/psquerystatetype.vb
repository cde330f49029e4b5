' Makes the query-state enumeration available to scripts through four MEF-exported resolvers.
' PsQueryStateTypeResolver turns a parameterless reference on a Photoshop subject into a Result
' holding only the PhotoshopPsQueryStateTypeType id. psAlways, psAsk and psNever take that type as
' their subject and give the integers 1, 2 and 3. In each class, InitializeMetadata registers a
' single nested action. That action's CanHandle admits only zero-parameter access, and its Execute
' writes the Result to the accessor, sets resolved and returns it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' psAlwaysResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psAlwaysResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' One entry is added to the inherited _actions collection, so action_noparam is the only
    ''' action this class contributes.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psAlways"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject is PhotoshopPsQueryStateTypeType.Id, the same id
            ' PsQueryStateTypeResolver returns as its result type. This is what links the constant
            ' to that enumeration.
            Return PhotoshopPsQueryStateTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psquerystatetype.psalways"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' All three members share the image key constant, unlike the type resolver's
            ' psquerystatetype key.
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' action_noparam
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Declares the same subject and result ids as the outer class. CanHandle does not
            ' check the subject type itself, so these ids are the only type information the action
            ' carries.
            MyBase.New("noparam", attributes, PhotoshopPsQueryStateTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Returns the integer 1 for psAlways. Execute ignores the resolver, scope and context,
            ' so the value never depends on the call site.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(1)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psAskResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psAskResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psAsk"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsQueryStateTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The prefix equals PsQueryStateTypeResolver.Id and the suffix is Name in lowercase,
            ' the same pattern every constant here follows.
            Return "photoshop.psquerystatetype.psask"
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
            MyBase.New("noparam", attributes, PhotoshopPsQueryStateTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Has0Params is the only test, so psAsk used with any argument is rejected by this
            ' action and the accessor is left unresolved by it.
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' Returns 2 for psAsk, between psAlways at 1 and psNever at 3.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(2)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psNeverResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class psNeverResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim noparamAction = New action_noparam(ResolverActionAttributes.Static Or ResolverActionAttributes.Property)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psNever"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsQueryStateTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            ' The Id ends in .psnever; TypeId reports the same string through the shared Id
            ' property.
            Return "photoshop.psquerystatetype.psnever"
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
            MyBase.New("noparam", attributes, PhotoshopPsQueryStateTypeType.Id, cyrevan.script.common.IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' psNever yields 3, the highest of the three. The values are consecutive, starting at
            ' 1.
            Dim resultValue As Result = cyrevan.script.common.IntegerType.Result(3)
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' PsQueryStateTypeResolver
''' </summary>
<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PsQueryStateTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Passing None keeps this entry free of the Static and Property flags that each of the
        ' three constants sets.
        Dim noparamAction = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(noparamAction)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsQueryStateType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The direction is the reverse of the constants: the subject is Photoshop and the
            ' result is PsQueryStateType.
            Return PhotoshopPsQueryStateTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.psquerystatetype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' The image key is the lowercase enumeration name, distinct from the constant key used
            ' by its members.
            Return "psquerystatetype"
        End Get
    End Property

    ''' <summary>
    ''' action_noparam
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsQueryStateTypeType.Id)
        End Sub
        Public Overrides Function CanHandle(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, elementScope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim resultValue As Result = New Result
            ' Only TypeId is filled in, so the Result marks which enumeration follows and carries
            ' no number. A number appears only when one of the member constants is resolved
            ' against this type.
            resultValue.TypeId = PhotoshopPsQueryStateTypeType.Id
            accessor.result = resultValue
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
