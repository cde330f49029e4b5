' Adds a GetKey element that takes one argument and reads an integer from a preceding Photoshop
' action descriptor. Unlike the two-subject getters, it registers only one nested action, so
' action lists are not handled. The class is exported to MEF as an IElementResolver. At
' resolution, CanHandle checks that the previous result is a descriptor. Execute then forwards the
' argument to a late-bound GetKey call and stores the wrapped integer.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class GetKeyResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        Dim action_actiondescriptor_getkey As ElementResolverAction = _
            New action_actiondescriptor_getkey(ResolverActionAttributes.None)
        ' The single argument is declared as "Index", with the integer type id. Execute reads it
        ' back as param1.
        action_actiondescriptor_getkey.Add( _
                      New ElementResolverParameter( _
                        "Index", IntegerType.Id _
                    , False))
        _actions.Add(action_actiondescriptor_getkey)

    End Sub

    Public Class action_actiondescriptor_getkey
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, _
                PhotoshopActionDescriptorType.Id, _
                IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This matches only an action descriptor result. An action list or any other type
            ' makes the resolver decline.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then

                Return True

            End If

            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' The "Index" argument is read from param1 and passed through
            ' ScriptUtils.UndoubleQuotes. It is then stored in a String variable named key_.
            Dim key_ As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim obj1 As Object = accessor.prev.result.Obj

            ' obj1 is Object, so GetKey is resolved at run time against the descriptor object from
            ' the previous element.
            Dim result As Object = obj1.GetKey(key_)

            ' The return value is wrapped with IntegerType.Result and marked resolved, which
            ' leaves this step complete on the accessor.
            accessor.result = IntegerType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GetKey"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Only the descriptor type id is listed here, which matches the one action registered
            ' in InitializeMetadata.
            Return PhotoshopActionDescriptorType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds() As String
        Get
            Return cyrevan.script.common.IntegerType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id() As String
        Get
            Return "photoshop.getkey"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "getkey"
        End Get
    End Property


End Class
