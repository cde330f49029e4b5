' Adds a GetInteger element that takes one argument and reads an integer from either a Photoshop
' action descriptor or an action list. MEF discovers the class through its IElementResolver
' export. InitializeMetadata registers two nested actions, one for each subject type. Each
' action's CanHandle checks the previous element's result type. Its Execute passes param1 into a
' late-bound GetInteger call and leaves the wrapped integer on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class GetIntegerResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' The descriptor action is added before the list action. Their CanHandle tests accept
        ' different type ids, so at most one of them matches a given previous result.
        Dim action_actiondescriptor_getinteger As ElementResolverAction = _
            New action_actiondescriptor_getinteger(ResolverActionAttributes.None)
        ' The descriptor variant declares one integer-typed argument named "Key". Execute reads it
        ' as param1.
        action_actiondescriptor_getinteger.Add( _
                      New ElementResolverParameter( _
                        "Key", IntegerType.Id _
                    , False))
        _actions.Add(action_actiondescriptor_getinteger)

        Dim action_actionlist_getinteger As ElementResolverAction = _
            New action_actionlist_getinteger(ResolverActionAttributes.None)
        ' The list variant calls its argument "Index". Its Execute still reads param1 the same
        ' way.
        action_actionlist_getinteger.Add( _
                      New ElementResolverParameter( _
                        "Index", IntegerType.Id _
                    , False))
        _actions.Add(action_actionlist_getinteger)

    End Sub

    Public Class action_actiondescriptor_getinteger
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, _
                PhotoshopActionDescriptorType.Id, _
                IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This accepts only an action descriptor result and returns False for an action list.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then

                Return True

            End If

            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' param1 goes through ScriptUtils.UndoubleQuotes and is kept as a String for the call.
            Dim key_ As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim obj1 As Object = accessor.prev.result.Obj

            ' GetInteger is bound at run time on the Object held by the previous result. The
            ' string argument is passed to whatever overload that object exposes.
            Dim result As Object = obj1.GetInteger(key_)

            accessor.result = IntegerType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Class action_actionlist_getinteger
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, _
                PhotoshopActionListType.Id, _
                IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This is the list counterpart of the descriptor check and matches only the action
            ' list type id.
            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then

                Return True

            End If

            Return False

        End Function

        ''' <summary>
        ''' Apart from the subject type it handles, this Execute is the same as the descriptor
        ''' action's.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim key_ As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim obj1 As Object = accessor.prev.result.Obj

            Dim result As Object = obj1.GetInteger(key_)

            accessor.result = IntegerType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GetInteger"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Both subject ids are comma-joined into one string, so the element lists both the
            ' descriptor and the list as subjects.
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.getinteger"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "getinteger"
        End Get
    End Property


End Class
