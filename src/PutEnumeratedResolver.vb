Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Imports uiacore

''' <summary>
''' Each subject type takes a different number of arguments. Descriptor: Key, EnumType, Value. List:
''' EnumType, Value. Reference: DesiredClass, EnumType, Value.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PutEnumeratedResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Execute reads these by position, so each Add sequence must stay in the order its Execute
    ''' passes them to PutEnumerated.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        ' The descriptor action is registered first. Its three parameters are all declared as
        ' IntegerType, which matches the Integer.Parse each argument gets in Execute. The 0 passed
        ' to the constructor is its ResolverActionAttributes value.
        Dim action_actiondescriptor_putenumerated = New action_actiondescriptor_putenumerated(0)
        Dim parameterKey = New ElementResolverParameter("Key", IntegerType.Id)
        Dim parameterEnumType = New ElementResolverParameter("EnumType", IntegerType.Id)
        Dim parameterValue = New ElementResolverParameter("Value", IntegerType.Id)
        action_actiondescriptor_putenumerated.Add(parameterKey)
        action_actiondescriptor_putenumerated.Add(parameterEnumType)
        action_actiondescriptor_putenumerated.Add(parameterValue)
        _actions.Add(action_actiondescriptor_putenumerated)

        ' The list action declares only two parameters, EnumType then Value, because its Execute
        ' passes two integers to PutEnumerated. The _1 and _2 suffixes only keep these local names
        ' apart from the descriptor block.
        Dim action_actionlist_putenumerated = New action_actionlist_putenumerated(0)
        Dim parameterEnumType_1 = New ElementResolverParameter("EnumType", IntegerType.Id)
        Dim parameterValue_2 = New ElementResolverParameter("Value", IntegerType.Id)
        action_actionlist_putenumerated.Add(parameterEnumType_1)
        action_actionlist_putenumerated.Add(parameterValue_2)
        _actions.Add(action_actionlist_putenumerated)

        ' DesiredClass takes the first slot where the descriptor has Key, so both actions share
        ' the same three-position layout.
        Dim action_actionreference_putenumerated = New action_actionreference_putenumerated(0)
        Dim parameterDesiredClass = New ElementResolverParameter("DesiredClass", IntegerType.Id)
        Dim parameterEnumType_2 = New ElementResolverParameter("EnumType", IntegerType.Id)
        Dim parameterValue_3 = New ElementResolverParameter("Value", IntegerType.Id)
        action_actionreference_putenumerated.Add(parameterDesiredClass)
        action_actionreference_putenumerated.Add(parameterEnumType_2)
        action_actionreference_putenumerated.Add(parameterValue_3)
        _actions.Add(action_actionreference_putenumerated)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PutEnumerated"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' The three subject type ids are joined with commas in the same order the actions are
            ' added to _actions: descriptor, then list, then reference.
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id & "," & PhotoshopActionReferenceType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            ' The declared result type is EmptyType.Id, as each action's constructor also
            ' declares, even though each Execute returns the subject it received.
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.putenumerated"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            ' This returns the shared Id, so a lookup through an instance and one through the
            ' class both give "photoshop.putenumerated".
            Return PutEnumeratedResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "putenumerated"
        End Get
    End Property


    Public Class action_actiondescriptor_putenumerated
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            ' The subject id passed here is the same one CanHandle compares against the previous
            ' result's TypeId.
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Boolean

            ' The action is chosen by the TypeId of the previous step's result. Only a descriptor
            ' result matches here, so list and reference results go to their own actions. This
            ' reads accessor.prev.result, so it relies on a previous step being present.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If
            Return False
        End Function

       ''' <summary>
       ''' All three arguments are parsed before the call, so one bad argument means nothing is put.
       ''' Integer.Parse accepts surrounding spaces, so " 42 " gives 42, but "4e2" or "0x2A" throws.
       ''' </summary>
       Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Object
            ' Arguments are taken by position from param1 to param3 and passed through
            ' UndoubleQuotes before parsing. Integer.Parse turns "-1" into -1, but "2147483648"
            ' throws OverflowException and an empty string throws FormatException.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim prev = accessor.prev
            Dim obj = prev.result.Obj
            ' The integers go to PutEnumerated in the order Key, EnumType, Value, as declared in
            ' InitializeMetadata. The call acts on the subject object itself, and that object is
            ' the one handed on below.
            obj.PutEnumerated(Integer.Parse(param1), Integer.Parse(param2), Integer.Parse(param3))

            ' The descriptor is passed on unchanged, so further steps can keep filling it.
            accessor.result = accessor.prev.result

            ' Resolved is set only after PutEnumerated has returned, so an exception from parsing
            ' or from the put leaves it unset.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_actionlist_putenumerated
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            End If
            Return False
        End Function

       ''' <summary>
       ''' For lists, param1 is EnumType, not Key; there are only two arguments.
       ''' </summary>
       Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Object
            ' Only param1 and param2 are read, so any third argument given for a list is not used.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim prev = accessor.prev
            Dim obj = prev.result.Obj
            ' This is the two-integer form, EnumType then Value: for example, "3" and "7" become
            ' PutEnumerated(3, 7).
            obj.PutEnumerated(Integer.Parse(param1), Integer.Parse(param2))

            ' The list is handed on, as in the descriptor action.
            accessor.result = accessor.prev.result

            ' As in the descriptor action, this is reached only when both parses and the put
            ' succeeded.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    Public Class action_actionreference_putenumerated
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Boolean

            ' Only a previous result typed as an action reference is accepted here.
            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then
                Return True
            End If
            Return False
        End Function

       ''' <summary>
       ''' The code matches the descriptor action, but here param1 means DesiredClass rather than
       ''' Key.
       ''' </summary>
       Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Object
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim param3 As String = ScriptUtils.UndoubleQuotes(accessor.param3)
            Dim prev = accessor.prev
            Dim obj = prev.result.Obj
            ' The order is DesiredClass, EnumType, Value. Because all three are plain integers,
            ' nothing here tells a DesiredClass apart from a Key; only the chosen action decides
            ' what the first value means.
            obj.PutEnumerated(Integer.Parse(param1), Integer.Parse(param2), Integer.Parse(param3))

            ' The reference is handed on so a following step can add to it.
            accessor.result = accessor.prev.result

            ' Resolved is set only after the put succeeds, so a failed parse leaves the step
            ' unresolved.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
