' Exports six MEF resolvers that read values from Photoshop action descriptors, action lists and
' action references, all built on one pattern. InitializeMetadata fills _actions with one nested
' action per subject type listed in SubjectTypeIds. CanHandle matches the type id of the previous
' element's result, and Execute makes a late-bound call on that result's object and wraps the
' return in the declared result type. GetBoolean, GetClass and GetDouble each register two
' actions, descriptor and list, each with one parameter. GetContainer, GetDesiredClass and
' GetEnumeratedType each register a single reference action with no parameters.
Imports cyrevan.script.common

Imports System.ComponentModel.Composition


''' Calls Photoshop action descriptors to retrieve describing information about a document.


'''<signature>Photoshop.GetBoolean(key as integer) as boolean</signature> <group>Photoshop</group>
<Export(GetType(IElementResolver))> _
Public Class GetBooleanResolver : Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Registers two actions, one per entry in SubjectTypeIds. The descriptor action gets a Key
    ''' parameter, and the list action gets an Index parameter.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        Dim rgo1 As New action_actiondescriptor_getboolean(Nothing)

        ' The parameter is added to this action only. The list action below builds its own
        ' parameter rather than sharing this one.
        Dim param1 As New ElementResolverParameter("Key", IntegerType.Id, False)
        rgo1.Add(param1)

        _actions.Add(rgo1)
        Dim rgo2 As New action_actionlist_getboolean(Nothing)

        Dim param2 As New ElementResolverParameter("Index", IntegerType.Id, False)
        rgo2.Add(param2)

        _actions.Add(rgo2)

    End Sub


    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetBoolean"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' A comma-separated list whose two type ids correspond one to one with the two actions
            ' added in InitializeMetadata.
            Return "" & PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id & ""
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return "" & BooleanType.Id & ""
        End Get
    End Property

    ' constants for declarations
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.getboolean"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getboolean"
        End Get
    End Property

    Public Class action_actiondescriptor_getboolean : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Subject and result ids here must match the descriptor entry of SubjectTypeIds and
            ' the outer ResultTypeIds.
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Execute has no check of its own, so this type test is the only thing that keeps a
            ' list or other subject out.
            If accessor.prev.result.TypeId <> PhotoshopActionDescriptorType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' param1 is cast to String and passed through ScriptUtils.UndoubleQuotes. The text
            ' that results is what reaches the call, although the parameter was declared with
            ' IntegerType.Id.
            Dim key As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))

            Dim psoArg As Object = accessor.prev.result.obj
            ' A late-bound call on an Object. Any conversion of the string key happens at run
            ' time, and a missing member throws here.
            Dim psoResult As Object = psoArg.GetBoolean(key)

            ' Execute stores the result and sets resolved to True, then returns the same object it
            ' stored on the accessor.
            accessor.result = BooleanType.Result(psoResult)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    Public Class action_actionlist_getboolean : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, BooleanType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId <> PhotoshopActionListType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The same string handling as the descriptor action. Here the text is treated as an
            ' index into the list.
            Dim index As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))

            Dim psoArg As Object = accessor.prev.result.obj
            ' This is the same member name as the descriptor case, so one late-bound call serves
            ' both subject types.
            Dim psoResult As Object = psoArg.GetBoolean(index)

            accessor.result = BooleanType.Result(psoResult)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class

''' Calls Photoshop action descriptors to retrieve describing information about a document.


'''<signature>Photoshop.GetClass(key as integer) as integer</signature> <group>Photoshop</group>
<Export(GetType(IElementResolver))> _
Public Class GetClassResolver : Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Two actions mirror SubjectTypeIds: descriptor with Key and list with Index. Each has its own
    ''' parameter object.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        Dim rgo1 As New action_actiondescriptor_getclass(Nothing)

        Dim param1 As New ElementResolverParameter("Key", IntegerType.Id, False)
        rgo1.Add(param1)

        _actions.Add(rgo1)
        Dim rgo2 As New action_actionlist_getclass(Nothing)

        Dim param2 As New ElementResolverParameter("Index", IntegerType.Id, False)
        rgo2.Add(param2)

        _actions.Add(rgo2)

    End Sub


    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetClass"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' The order of this list matches the order of the actions added in InitializeMetadata.
            Return "" & PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id & ""
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return "" & IntegerType.Id & ""
        End Get
    End Property

    ' constants for declarations
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.getclass"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getclass"
        End Get
    End Property

    Public Class action_actiondescriptor_getclass : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId <> PhotoshopActionDescriptorType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' param1 arrives as text and goes through ScriptUtils.UndoubleQuotes. The String, not
            ' an Integer, is what is passed on.
            Dim key As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))

            Dim psoArg As Object = accessor.prev.result.obj
            ' This call is late-bound, so GetClass is resolved on the runtime object, and a
            ' missing member throws here.
            Dim psoResult As Object = psoArg.GetClass(key)

            ' The returned value is wrapped by IntegerType.Result with no explicit conversion in
            ' this method, as the outer ResultTypeIds declares.
            accessor.result = IntegerType.Result(psoResult)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    Public Class action_actionlist_getclass : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId <> PhotoshopActionListType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The list variant reads its Index the same way that the descriptor variant reads its
            ' Key.
            Dim index As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))

            Dim psoArg As Object = accessor.prev.result.obj
            Dim psoResult As Object = psoArg.GetClass(index)

            accessor.result = IntegerType.Result(psoResult)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class

''' Calls Photoshop action reference to retrieve describing information about a document.


'''<signature>Photoshop.GetContainer() as PhotoshopActionReference</signature> <group>Photoshop</group>
<Export(GetType(IElementResolver))> _
Public Class GetContainerResolver : Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Registers a single action with no parameters, because the only subject type is an action
    ''' reference.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        Dim rgo1 As New action_actionreference_getcontainer(Nothing)

        _actions.Add(rgo1)

    End Sub


    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetContainer"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return "" & PhotoshopActionReferenceType.Id & ""
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            ' The result type equals the subject type, so the returned reference can itself be the
            ' subject of a later reference resolver, including this one.
            Return "" & PhotoshopActionReferenceType.Id & ""
        End Get
    End Property

    ' constants for declarations
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.getcontainer"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getcontainer"
        End Get
    End Property

    Public Class action_actionreference_getcontainer : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' Both the subject id and the result id are the reference type, matching
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, PhotoshopActionReferenceType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' This guard stands in for the type check that Execute does not make, since Execute
            ' calls the object directly.
            If accessor.prev.result.TypeId <> PhotoshopActionReferenceType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim psoArg As Object = accessor.prev.result.obj
            ' This late-bound call takes no arguments, and its return is taken as a new reference
            ' object.
            Dim psoResult As Object = psoArg.GetContainer()

            ' The raw return is wrapped as a reference result, which makes it available to chained
            ' calls.
            accessor.result = PhotoshopActionReferenceType.Result(psoResult)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class

''' Calls Photoshop action reference to retrieve describing information about a document.


'''<signature>Photoshop.GetDesiredClass() as integer</signature> <group>Photoshop</group>
<Export(GetType(IElementResolver))> _
Public Class GetDesiredClassResolver : Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Registers one reference action with no parameters, in line with the single subject in
    ''' SubjectTypeIds.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        Dim rgo1 As New action_actionreference_getdesiredclass(Nothing)

        _actions.Add(rgo1)

    End Sub


    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetDesiredClass"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return "" & PhotoshopActionReferenceType.Id & ""
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return "" & IntegerType.Id & ""
        End Get
    End Property

    ' constants for declarations
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.getdesiredclass"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getdesiredclass"
        End Get
    End Property

    Public Class action_actionreference_getdesiredclass : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject is a reference and the result is an integer, matching the outer
            ' SubjectTypeIds and ResultTypeIds.
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId <> PhotoshopActionReferenceType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim psoArg As Object = accessor.prev.result.obj
            ' GetDesiredClass is bound at run time on the wrapped reference object and takes no
            ' arguments.
            Dim psoResult As Object = psoArg.GetDesiredClass()

            ' The return is wrapped as an IntegerType result, and then resolved is set so the
            ' accessor is marked as done.
            accessor.result = IntegerType.Result(psoResult)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class

''' Calls Photoshop action descriptors to retrieve describing information about a document.


'''<signature>Photoshop.GetDouble(key as integer) as double</signature> <group>Photoshop</group>
<Export(GetType(IElementResolver))> _
Public Class GetDoubleResolver : Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Same two-action layout as the other descriptor/list resolvers: Key for descriptors and Index
    ''' for lists. Each parameter is declared with IntegerType.Id.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        Dim rgo1 As New action_actiondescriptor_getdouble(Nothing)

        Dim param1 As New ElementResolverParameter("Key", IntegerType.Id, False)
        rgo1.Add(param1)

        _actions.Add(rgo1)
        Dim rgo2 As New action_actionlist_getdouble(Nothing)

        Dim param2 As New ElementResolverParameter("Index", IntegerType.Id, False)
        rgo2.Add(param2)

        _actions.Add(rgo2)

    End Sub


    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetDouble"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            ' This list of two subject types lines up with the descriptor and list actions in that
            ' order.
            Return "" & PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id & ""
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return "" & DoubleType.Id & ""
        End Get
    End Property

    ' constants for declarations
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.getdouble"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getdouble"
        End Get
    End Property

    Public Class action_actiondescriptor_getdouble : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId <> PhotoshopActionDescriptorType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The Key is read as a String through ScriptUtils.UndoubleQuotes and passed without
            ' numeric conversion in this method.
            Dim key As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))

            Dim psoArg As Object = accessor.prev.result.obj
            ' A late-bound GetDouble call. Failures in the runtime object, or a missing member,
            ' surface as exceptions here.
            Dim psoResult As Object = psoArg.GetDouble(key)

            ' DoubleType.Result receives the raw Object. The declared result type is DoubleType
            ' for both the descriptor and list actions.
            accessor.result = DoubleType.Result(psoResult)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class

    Public Class action_actionlist_getdouble : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, DoubleType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId <> PhotoshopActionListType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            ' The Index is handled exactly as the descriptor Key is: text passed through
            ' ScriptUtils.UndoubleQuotes.
            Dim index As String = ScriptUtils.UndoubleQuotes(CType(accessor.param1, String))

            Dim psoArg As Object = accessor.prev.result.obj
            Dim psoResult As Object = psoArg.GetDouble(index)

            accessor.result = DoubleType.Result(psoResult)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class

''' Calls Photoshop action reference to retrieve describing information about a document.


'''<signature>Photoshop.GetEnumeratedType() as integer</signature> <group>Photoshop</group>
<Export(GetType(IElementResolver))> _
Public Class GetEnumeratedTypeResolver : Inherits AbstractPhotoshopResolver


    ''' <summary>
    ''' Registers a single parameterless action for the action reference subject.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()

        Dim rgo1 As New action_actionreference_getenumeratedtype(Nothing)

        _actions.Add(rgo1)

    End Sub


    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetEnumeratedType"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return "" & PhotoshopActionReferenceType.Id & ""
        End Get
    End Property
    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return "" & IntegerType.Id & ""
        End Get
    End Property

    ' constants for declarations
    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.getenumeratedtype"
        End Get
    End Property
    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property
    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getenumeratedtype"
        End Get
    End Property

    Public Class action_actionreference_getenumeratedtype : Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            ' The subject id is the reference type and the result id is IntegerType, matching the
            ' outer properties.
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Execute relies on this test, because it makes no type check of its own before
            ' calling into the object.
            If accessor.prev.result.TypeId <> PhotoshopActionReferenceType.Id Then Return False
            Return True
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object

            Dim psoArg As Object = accessor.prev.result.obj
            ' This late-bound call takes no arguments and reads from the reference held by the
            ' previous element.
            Dim psoResult As Object = psoArg.GetEnumeratedType()

            ' The value is wrapped as an integer result, stored on the accessor and marked
            ' resolved before it is returned.
            accessor.result = IntegerType.Result(psoResult)
            accessor.resolved = True
            Return accessor.result

        End Function

    End Class
End Class
