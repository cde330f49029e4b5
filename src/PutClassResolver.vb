' Adds a "PutClass" element that script code can apply to a Photoshop action descriptor, action
' list or action reference. InitializeMetadata registers one action per subject type, each with
' its own parameter signature, into the inherited _actions collection. When a script is run, each
' action's CanHandle checks only the type id of the preceding element's result. The matching
' Execute then unquotes the script arguments, parses them as integers and calls PutClass on the
' underlying object. Unlike the other Put resolvers here, these actions return the preceding
' result unchanged instead of an empty result.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Imports uiacore

''' <summary>
''' The MEF Export attribute publishes this class under the IElementResolver contract, so a
''' composition container can discover it by that interface alone.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PutClassResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' Parameter order matters because Execute reads the arguments as param1 then param2: the
    ''' descriptor form expects Key first and Value second, while the list and reference forms take
    ''' one integer. The 0 given to each constructor is the ResolverActionAttributes value passed
    ''' straight to the base action.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim action_actiondescriptor_putclass = New action_actiondescriptor_putclass(0)
        Dim parameterKey = New ElementResolverParameter("Key", IntegerType.Id)
        Dim parameterValue = New ElementResolverParameter("Value", IntegerType.Id)
        action_actiondescriptor_putclass.Add(parameterKey)
        action_actiondescriptor_putclass.Add(parameterValue)
        _actions.Add(action_actiondescriptor_putclass)

        Dim action_actionlist_putclass = New action_actionlist_putclass(0)
        Dim parameterValue_1 = New ElementResolverParameter("Value", IntegerType.Id)
        action_actionlist_putclass.Add(parameterValue_1)
        _actions.Add(action_actionlist_putclass)

        Dim action_actionreference_putclass = New action_actionreference_putclass(0)
        Dim parameterDesiredClass = New ElementResolverParameter("DesiredClass", IntegerType.Id)
        action_actionreference_putclass.Add(parameterDesiredClass)
        _actions.Add(action_actionreference_putclass)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "PutClass"
        End Get
    End Property

    ''' <summary>
    ''' Comma-separated list of the three subject types, each matched by an action registered in
    ''' InitializeMetadata. A type added here without an action there would have no CanHandle that
    ''' accepts it.
    ''' </summary>
    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id & "," & PhotoshopActionReferenceType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return EmptyType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.putclass"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return PutClassResolver.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "putclass"
        End Get
    End Property


    Public Class action_actiondescriptor_putclass
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Boolean

            ' The match depends only on the type id of the previous result. accessor.prev must be
            ' set, because a missing preceding element raises NullReferenceException here instead
            ' of returning False.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If
            Return False
        End Function

       Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Object
            ' Both arguments arrive as script text that may be quoted. After unquoting,
            ' Integer.Parse throws FormatException for text such as "12a" and OverflowException
            ' for "3000000000", and in either case PutClass is never called.
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim param2 As String = ScriptUtils.UndoubleQuotes(accessor.param2)
            Dim prev = accessor.prev
            Dim obj = prev.result.Obj
            obj.PutClass(Integer.Parse(param1), Integer.Parse(param2))

            ' Handing back the previous result rather than EmptyType.Result keeps the same
            ' descriptor as this element's value, so a following element can act on it.
            accessor.result = accessor.prev.result

            ' Reached only after PutClass returns; if parsing or the call throws, result and
            ' resolved keep their earlier values.
            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' List variant with a single integer Value taken from param1; any second script argument is
    ''' ignored.
    ''' </summary>
    Public Class action_actionlist_putclass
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

       Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Object
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim prev = accessor.prev
            Dim obj = prev.result.Obj
            ' This uses the one-argument PutClass, unlike the descriptor variant's key and value
            ' pair.
            obj.PutClass(Integer.Parse(param1))

            accessor.result = accessor.prev.result

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

    ''' <summary>
    ''' Reference variant: the single DesiredClass integer from param1 is passed to PutClass, and,
    ''' as in the other variants, the reference itself becomes the result.
    ''' </summary>
    Public Class action_actionreference_putclass
        Inherits ElementResolverAction
        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, EmptyType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Boolean

            If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then
                Return True
            End If
            Return False
        End Function

       Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, _
            ByVal accessor As ElementAccessor) As Object
            Dim param1 As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim prev = accessor.prev
            Dim obj = prev.result.Obj
            obj.PutClass(Integer.Parse(param1))

            accessor.result = accessor.prev.result

            accessor.resolved = True
            Return accessor.result
        End Function
    End Class

End Class
