' Exposes underline-type names to the script engine as resolvers exported through MEF.
' PsUnderlineTypeResolver takes a PhotoshopType subject and yields a Result typed as
' PhotoshopPsUnderlineTypeType. The three lowercase resolvers take that type as their subject and
' each yields a fixed integer, so their type ids chain from PhotoshopType to the underline type to
' IntegerType. Each resolver registers exactly one nested action_noparam in InitializeMetadata.
' That action accepts only parameterless access. Execute writes the result into the accessor,
' marks it resolved and returns the same object.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' The MEF Export attribute publishes this class under the IElementResolver contract, so a
''' composition container that imports IElementResolver picks it up without any explicit
''' registration.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psUnderlineLeftResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' action_noparam here binds to this class's own nested type, because VB name lookup finds
        ' the nested class before the identically named classes in the sibling resolvers; this
        ' single action is the only way the name resolves.
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psUnderlineLeft"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This subject id equals the ResultTypeIds of PsUnderlineTypeResolver below, which is
            ' how the constant hangs off the underline type.
            Return PhotoshopPsUnderlineTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            ' The Id is the parent's Id "photoshop.psunderlinetype" plus a lowercased suffix; it
            ' is Shared so other code can read it without an instance, and TypeId simply returns
            ' it.
            Return "photoshop.psunderlinetype.psunderlineleft"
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
    ''' The nested action holds the behaviour; the outer class only supplies the names and type ids.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The base arguments are the action name, its flags, then the subject and result type
            ' ids, which must agree with the outer SubjectTypeIds and ResultTypeIds.
            MyBase.New("noparam", attributes, PhotoshopPsUnderlineTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Any access with arguments returns False here, so a call such as psUnderlineLeft(1)
            ' is not handled by this action.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The value comes from IntegerType.Result(3) and is fixed in code, so every access yields
        ''' 3 and changing the literal changes what scripts read.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(3)
            accessor.result = _result
            ' The result is stored before resolved is set, and the return value is that same
            ' stored object, not a separate copy.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


<Export(GetType(IElementResolver))>
Public Class psUnderlineOffResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psUnderlineOff"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsUnderlineTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psunderlinetype.psunderlineoff"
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
            MyBase.New("noparam", attributes, PhotoshopPsUnderlineTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(1)
            ' Off yields 1, Right yields 2 and Left yields 3, so the three values in this file are
            ' distinct.
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


<Export(GetType(IElementResolver))>
Public Class psUnderlineRightResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        Dim _action As New action_noparam(ResolverActionAttributes.IsConstant + ResolverActionAttributes.IsValue) 'special implmentation
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "psUnderlineRight"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopPsUnderlineTypeType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psunderlinetype.psunderlineright"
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
            MyBase.New("noparam", attributes, PhotoshopPsUnderlineTypeType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            'managed function result
            Dim _result As Result = IntegerType.Result(2)
            ' This literal 2 is the only difference from the other two constant actions apart from
            ' the names and Ids.
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class


''' <summary>
''' The parent resolver turns a PhotoshopType subject into a value typed as the underline type,
''' which the three constants above take as their subject.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsUnderlineTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()
        ' Only IsDefault is passed here, unlike the constants, which pass IsConstant + IsValue.
        Dim _action As New action_noparam(ResolverActionAttributes.IsDefault)
        _actions.Add(_action)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "PsUnderlineType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return PhotoshopPsUnderlineTypeType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.psunderlinetype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "psunderlinetype"
        End Get
    End Property

    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject and result ids are reversed compared with the constants: the subject is
            ' PhotoshopType and the result is the underline type id.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsUnderlineTypeType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The Result carries only a TypeId and no value; it acts as a typed handle whose
            ' TypeId matches the SubjectTypeIds of the constant resolvers.
            Dim _result As New Result
            _result.TypeId = PhotoshopPsUnderlineTypeType.Id
            accessor.result = _result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class


End Class
