Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Urgency constant psFour, with value 4. The urgency values are psNone 0, psLow 1, psFour 4,
''' psNormal 5 and psHigh 8. They are not contiguous, so code must not take every integer from 0
''' to 8 as a valid urgency.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psFourResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Registers one action only, so psFour resolves only in its no-parameter form.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' IsConstant and IsValue are combined into one attribute value, which the action hands
        ' unchanged to the ElementResolverAction base constructor.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        ' _actions is inherited from AbstractPhotoshopResolver. After this Add it holds this
        ' resolver's single action, whose CanHandle and Execute decide how psFour is matched and
        ' evaluated.
        _actions.Add(_action)
    End Sub

    ''' <summary>
    ''' Scripts refer to the constant by this exact spelling. Id repeats it in lower case, so a
    ''' rename here must be copied into Id as well.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psFour"
        End Get
    End Property

    ''' <summary>
    ''' IntegerType.Id agrees with the IntegerType.Result value built in Execute and with the result
    ''' type given to the action's base constructor, so all three have to change together.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' All five urgency constants share this subject type. Changing it for one moves
            ' that constant out of the group.
            Return PhotoshopPsUrgencyType.Id
        End Get
    End Property

    ''' <summary>
    ''' Shared, so other code can name this constant's key through psFourResolver.Id without
    ''' creating an instance.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
        Get
            ' "photoshop.psurgency" + ".psfour", matching the lower-cased Name.
            Return "photoshop.psurgency.psfour"
        End Get
    End Property

    ''' <summary>
    ''' TypeId hands back the shared Id, so the instance key and the type key cannot differ.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    ''' <summary>
    ''' All five urgency resolvers here return the same "constant" key, so this value does not tell
    ''' them apart.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' Nested, so its full name is psFourResolver.action_noparam. Each resolver here declares its
    ''' own class with this short name, and the unqualified New in InitializeMetadata picks the one
    ''' in its own enclosing class.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Mirrors SubjectTypeIds and ResultTypeIds of the enclosing resolver.
            MyBase.New("noparam", attributes, PhotoshopPsUrgencyType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Equivalent to returning accessor.Has0Params. Example: psFour(2) has a parameter and gets
        ''' False, and since InitializeMetadata registers no other action, this resolver offers
        ''' nothing that accepts it.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Only the bare name matches.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns 4, whatever the scope or context.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(4)
            ' The result is set before resolved, and the returned object is the one stored on
            ' the accessor.
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


''' <summary>
''' Urgency constant psHigh, with value 8, the largest urgency value.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psHighResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Built the same way as in the other urgency resolvers. Here the unqualified New refers to
        ' psHighResolver.action_noparam.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    ''' <summary>
    ''' psHigh is the spelling matched in scripts, and its lower-cased form ends the Id
    ''' "photoshop.psurgency.pshigh".
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "psHigh"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' Kept equal to the subject type passed in action_noparam's constructor, so the
            ' resolver and its action describe psHigh the same way.
            Return PhotoshopPsUrgencyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psurgency.pshigh"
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

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' "noparam" names the action. All five resolvers use the same name, so the name alone
            ' does not show which constant an action belongs to.
            MyBase.New("noparam", attributes, PhotoshopPsUrgencyType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Only the parameter count is checked. Scope, context and resolver play no part in the
        ''' decision.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns 8. A range check on urgency needs to reach at least 8.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(8)
            ' Whatever the accessor held before is replaced, so an accessor reused for psHigh ends
            ' up carrying only this result.
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


''' <summary>
''' Urgency constant psLow, with value 1.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLowResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The single action for psLow. Without this Add, _actions would have no entry for psLow to
        ' resolve through.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Case matters in this string, and Id holds the lower-cased form "pslow", so both must
            ' be edited together.
            Return "psLow"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsUrgencyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The prefix "photoshop.psurgency." is shared by the five urgency Ids, and only the
            ' suffix after the last dot differs.
            Return "photoshop.psurgency.pslow"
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

        ''' <summary>
        ''' These subject and result ids repeat psLowResolver's SubjectTypeIds and ResultTypeIds,
        ''' and a change to one side needs the same change on the other.
        ''' </summary>
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsUrgencyType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' Returns True only for the bare name psLow. Any argument list, even one with a single
        ''' value, makes it return False.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns 1, whatever the scope or context.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(1)
            ' The IntegerType.Result holding 1 is stored on the accessor, and Execute returns that
            ' stored object rather than the local.
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


''' <summary>
''' Urgency constant psNone, with value 0, the only zero among the three constant groups.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNoneResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Same flags as the other urgency constants, so psNone is treated no differently from them
        ' despite its value of 0.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' The name matched in scripts. The last segment of Id is its lower-cased copy,
            ' "psnone".
            Return "psNone"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsUrgencyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Returned as is by TypeId, so every psNoneResolver reports this one key.
            Return "photoshop.psurgency.psnone"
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

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Passes PhotoshopPsUrgencyType.Id and IntegerType.Id, the same pair every urgency
            ' action here passes, so only the enclosing class separates psNone's action from the
            ' others.
            MyBase.New("noparam", attributes, PhotoshopPsUrgencyType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' A parameter list makes this return False, so psNone(0) is not handled by this action
            ' even though its argument matches the constant's value.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns 0. This zero is a real constant value and not an unset result, because
        ''' resolved is still set to True.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(0)
            ' The zero is wrapped as an IntegerType.Result before being stored, so the accessor
            ' holds a typed result and not a bare Integer.
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


''' <summary>
''' Urgency constant psNormal, with value 5.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNormalResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' The one action for psNormal, created on each InitializeMetadata call with the constant
        ' and value flags.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            ' Scripts match this spelling, and Id holds the lower-cased copy "psnormal".
            Return "psNormal"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsUrgencyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' Must stay in step with Name: "photoshop.psurgency." followed by Name in lower case.
            Return "photoshop.psurgency.psnormal"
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

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Repeats psNormalResolver's subject and result type ids, so the action and its
            ' resolver agree on what psNormal applies to and produces.
            MyBase.New("noparam", attributes, PhotoshopPsUrgencyType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' The result depends only on whether the accessor has zero parameters. Example:
            ' psNormal gives True, and psNormal(1) gives False.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns 5, whatever the scope or context.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(5)
            ' Storing the result on the accessor is how callers that keep the accessor see the
            ' value 5, separately from the return value.
            accessor.result = _result
            accessor.resolved = True
            ' Returns the object just stored, so the return value and accessor.result are the same
            ' Result.
            Return accessor.result
        End Function
    End Class

End Class
