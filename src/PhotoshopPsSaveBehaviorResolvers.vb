' Exposes Photoshop's save-behavior choices to the scripting engine as four resolvers that MEF
' discovers through their IElementResolver exports. PsSaveBehaviorResolver handles a parameterless
' PsSaveBehavior access on a Photoshop subject and yields a Result that carries only the
' save-behavior type id, with no value. That type id is the subject type of the other three
' resolvers, so a follow-on member access such as psAlwaysSave resolves against it and yields a
' fixed integer. Every action accepts only accesses with zero parameters and stores its result on
' the accessor before returning it.
Imports System.ComponentModel.Composition
Imports cyrevan.script.photoshop
Imports cyrevan.script.common

''' <summary>
''' The MEF export lets a composition container find this class as an IElementResolver without any
''' explicit registration.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsSaveBehaviorResolver
    Inherits AbstractPhotoshopResolver
    ''' <summary>
    ''' Registers a single action with no attribute flags, so unlike the three constants below this
    ''' entry is not flagged as a no-parameter property.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.None)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PsSaveBehavior"
        End Get
    End Property
    ''' <summary>
    ''' This result type id must equal the SubjectTypeIds of the three constant resolvers; changing
    ''' one side alone breaks the chain from PsSaveBehavior to its members.
    ''' </summary>
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return PhotoshopPsSaveBehaviorType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pssavebehavior"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    ''' <summary>
    ''' Uses its own image key, while the three constants share the key "constant".
    ''' </summary>
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "pssavebehavior"
        End Get
    End Property
    ''' <summary>
    ''' Each resolver nests its own action_noparam, so the four are distinct types even though they
    ''' share one name.
    ''' </summary>
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Passes the subject type and then the result type, matching SubjectTypeIds and
            ' ResultTypeIds of the enclosing resolver.
            MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsSaveBehaviorType.Id)
        End Sub
        ''' <summary>
        ''' Accepts only an access with no parameters; an access with arguments returns False, so
        ''' this action declines it.
        ''' </summary>
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' The Result holds a type id and no value, acting as a typed handle on which the
            ' constant members below can be resolved.
            Dim result As New Result()

            result.TypeId = PhotoshopPsSaveBehaviorType.Id

            ' The result is stored on the accessor and the accessor is marked resolved before
            ' returning, so code reading the accessor and code reading the return value get the
            ' same object.
            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
<Export(GetType(IElementResolver))> _
Public Class psAlwaysSaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        ' Combines ShowNoParamProperty and NoParam, flagging this constant as a parameterless
        ' property, unlike the PsSaveBehavior entry, which uses None.
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psAlwaysSave"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveBehaviorType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pssavebehavior.psalwayssave"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            ' All three constant resolvers share this image key.
            Return "constant"
        End Get
    End Property
    Public Class action_noparam
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject is the save-behavior handle produced by PsSaveBehaviorResolver, and the
            ' result is an integer.
            MyBase.New("noparam", attributes, PhotoshopPsSaveBehaviorType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Same zero-parameter rule as the PsSaveBehavior action, so psAlwaysSave with
            ' arguments is declined.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Always yields the integer 2; the subject Result is never read, so the value does not
            ' depend on it.
            Dim result As Result = IntegerType.Result(2)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
<Export(GetType(IElementResolver))> _
Public Class psAskWhenSavingResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        ' Same flag combination as psAlwaysSave, so all three constants are flagged alike.
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psAskWhenSaving"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveBehaviorType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.pssavebehavior.psaskwhensaving"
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
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' Same subject and result types as the other two constants; only the returned number
            ' differs.
            MyBase.New("noparam", attributes, PhotoshopPsSaveBehaviorType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Always yields 3. Across the three resolvers the values are 1 for psNeverSave, 2 for
            ' psAlwaysSave and 3 for psAskWhenSaving, so each name maps to a different number.
            Dim result As Result = IntegerType.Result(3)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
<Export(GetType(IElementResolver))> _
Public Class psNeverSaveResolver
    Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
        Dim ResolverAction = New action_noparam(ResolverActionAttributes.ShowNoParamProperty + ResolverActionAttributes.NoParam)
        _actions.Add(ResolverAction)
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "psNeverSave"
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return IntegerType.Id
        End Get
    End Property
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopPsSaveBehaviorType.Id
        End Get
    End Property
    Public Shared ReadOnly Property Id() As String
        Get
            ' Each constant's Id extends the parent id "photoshop.pssavebehavior" with the
            ' lower-cased member name.
            Return "photoshop.pssavebehavior.psneversave"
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
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("noparam", attributes, PhotoshopPsSaveBehaviorType.Id, IntegerType.Id)
        End Sub
        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
            ' Declines any access that carries parameters, like the other actions in this file.
            If accessor.Has0Params Then Return True

            Return False
        End Function
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
            ' Always yields 1, the lowest of the three save-behavior constants.
            Dim result As Result = IntegerType.Result(1)

            accessor.result = result
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class
End Class
