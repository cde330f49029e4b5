Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' psReferenceIdentifierType, a reference form member that yields 3. Its subject is
''' PhotoshopPsReferenceFormTypeType, like the other members in this file.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psReferenceIdentifierTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' MEF creates exported parts through this public parameterless constructor.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Registers exactly one action, a no-argument one, so this member resolves only as a bare
    ''' access and never as a call that passes arguments.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' Members register with attributes 128 and group resolvers with 0.
        Dim action0 As New action_noparam(128)
        ' _actions is the list held by AbstractPhotoshopResolver; this class puts one entry in it
        ' and defines no other action.
        Me._actions.Add(action0)
    End Sub

    ''' <summary>
    ''' Name keeps the mixed-case spelling, while Id below uses the same word in lower case after
    ''' the group prefix.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psReferenceIdentifierType"
        End Get
    End Property

    ''' <summary>
    ''' Integer here must agree with the result id passed to the action's base constructor and with
    ''' IntegerType.Result in Execute; changing only one makes the declared type and the produced
    ''' value differ.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The subject ties this member to the reference form group, so it resolves only on
            ' a value of that type.
            Return PhotoshopPsReferenceFormTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' The result is "photoshop.psreferenceformtype.psreferenceidentifiertype". The
            ' prefix literal must match the group's Id text.
            Return "photoshop.psreferenceformtype." + "psreferenceidentifiertype"
        End Get
    End Property

    ''' <summary>
    ''' TypeId forwards to the shared Id, so code holding an instance and code using the class name
    ''' read the same string.
    ''' </summary>
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' All four members in this file return the same "constant" key, so they share one image.
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "constant"
        End Get
    End Property

    ''' <summary>
    ''' Each resolver in this file nests its own action_noparam, so New action_noparam in
    ''' InitializeMetadata binds to the class nested in that same resolver.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Keep these ids in step with SubjectTypeIds and ResultTypeIds above.
            MyBase.New("noparam", attributes, PhotoshopPsReferenceFormTypeType.Id, IntegerType.Id)
        End Sub

        ''' <summary>
        ''' resolver, scope and context are not read; the decision rests only on the accessor's
        ''' argument count.
        ''' </summary>
        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only an access with no arguments is accepted. Any argument makes this action
            ' decline.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Each call builds its own Result instead of reusing a stored one.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The editor constant for the identifier reference form.
            Dim res As Result = IntegerType.Result(3)
            accessor.result = res
            ' The result is stored before the resolved flag is set, and the same object is
            ' returned.
            accessor.resolved = True
            ' Returning accessor.result rather than res gives the same object, since it was
            ' assigned just above.
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psReferenceIndexType, a reference form member that yields 2.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psReferenceIndexTypeResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Like the other resolvers here, it is exported as IElementResolver and has an empty public
    ''' constructor so the composition container can create it.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Same single no-argument action with attributes 128 as the other members of the group.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psReferenceIndexType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' Integer result, matching the IntegerType.Id given to this class's action and the
            ' value built in Execute.
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Shares the group subject with the other three members, so all four are looked up on
            ' a PhotoshopPsReferenceFormTypeType value.
            Return PhotoshopPsReferenceFormTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Yields "photoshop.psreferenceformtype.psreferenceindextype"; the suffix must stay
            ' distinct among the four members, since TypeId returns this string.
            Return "photoshop.psreferenceformtype." + "psreferenceindextype"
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
            ' Equivalent to returning accessor.Has0Params directly; an access with one argument,
            ' for example, gives False.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The editor constant for the index reference form.
            Dim res As Result = IntegerType.Result(2)
            ' The result is set before resolved, the same order used by every action in this file.
            accessor.result = res
            accessor.resolved = True
            ' Returns the Result holding 2 that was just stored on the accessor.
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psReferenceNameType, a reference form member that yields 1.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psReferenceNameTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    ''' <summary>
    ''' One no-argument action, as in the other members.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            ' Name and Id differ only in case; a rename must change both, and Id keeps the
            ' lowercase form.
            Return "psReferenceNameType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Same group subject as the other members.
            Return PhotoshopPsReferenceFormTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Yields "photoshop.psreferenceformtype.psreferencenametype".
            Return "photoshop.psreferenceformtype." + "psreferencenametype"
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
            ' Only an argument-free access is accepted, as in the other actions.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The values across the file are name 1, index 2, identifier 3, offset 4; the classes
        ''' appear in a different order from their values, so read the literal in each Execute
        ''' rather than going by position.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The editor constant for the name reference form.
            Dim res As Result = IntegerType.Result(1)
            ' Stored on the accessor first, then flagged resolved below.
            accessor.result = res
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class

''' <summary>
''' psReferenceOffsetType, a reference form member that yields 4.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psReferenceOffsetTypeResolver
    Inherits AbstractPhotoshopResolver

    Public Sub New()
    End Sub

    Protected Overrides Sub InitializeMetadata()
        ' Single no-argument action, registered like the other three.
        Dim action0 As New action_noparam(128)
        Me._actions.Add(action0)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            ' Member name in mixed case; Id below holds the lowercase form.
            Return "psReferenceOffsetType"
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Same subject as the rest of the group, so this constant is available wherever the
            ' other three are.
            Return PhotoshopPsReferenceFormTypeType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Yields "photoshop.psreferenceformtype.psreferenceoffsettype"; the prefix literal
            ' must match the group's Id text.
            Return "photoshop.psreferenceformtype." + "psreferenceoffsettype"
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
            ' An access that passes any argument fails here, so this action declines it.
            If accessor.Has0Params Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds the integer 4, the highest value in the group.
        ''' </summary>
        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The editor constant for the offset reference form.
            Dim res As Result = IntegerType.Result(4)
            ' Result is stored before resolved is set, as in the other actions.
            accessor.result = res
            accessor.resolved = True
            ' Returns the Result holding 4 that was just stored on the accessor.
            Return accessor.result
        End Function
    End Class
End Class
