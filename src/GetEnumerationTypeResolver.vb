' Adds a GetEnumerationType element that yields an integer and works on either a Photoshop action
' descriptor or an action list. MEF discovers the class through its IElementResolver export.
' InitializeMetadata registers two nested actions, one for each subject type, and each declares
' one argument. At resolution, the action whose CanHandle matches the previous element's result
' type reads that argument and forwards it in a late-bound call. It then stores the wrapped
' integer on the accessor.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class GetEnumerationTypeResolver
    Inherits AbstractPhotoshopResolver

    Protected Overrides Sub InitializeMetadata()

        ' The descriptor action is registered first and the list action second. Each one checks
        ' its own subject type, so for a given previous result at most one of them reports that it
        ' can handle it.
        Dim action_actiondescriptor_getenumerationtype As ElementResolverAction = _
            New action_actiondescriptor_getenumerationtype(ResolverActionAttributes.None)
        ' The descriptor variant declares a single argument named "Key" with the integer type id.
        ' Execute reads it back as accessor.param1.
        action_actiondescriptor_getenumerationtype.Add( _
                      New ElementResolverParameter( _
                        "Key", IntegerType.Id _
                    , False))
        _actions.Add(action_actiondescriptor_getenumerationtype)

        Dim action_actionlist_getenumerationtype As ElementResolverAction = _
            New action_actionlist_getenumerationtype(ResolverActionAttributes.None)
        ' The list variant names its one argument "Index" rather than "Key". Its Execute still
        ' reads it through param1.
        action_actionlist_getenumerationtype.Add( _
                      New ElementResolverParameter( _
                        "Index", IntegerType.Id _
                    , False))
        _actions.Add(action_actionlist_getenumerationtype)

    End Sub

    Public Class action_actiondescriptor_getenumerationtype
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, _
                PhotoshopActionDescriptorType.Id, _
                IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This returns True only when the previous element produced an action descriptor. A
            ' list result is left to the other nested action.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then

                Return True

            End If

            Return False

        End Function

        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            ' The argument arrives on the accessor as param1 and is passed through
            ' ScriptUtils.UndoubleQuotes. The result is held as a String.
            Dim key_ As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim obj1 As Object = accessor.prev.result.Obj

            ' This call is late-bound because obj1 is Object. The string argument is handed to
            ' whatever GetEnumerationType member the run-time object has, and a missing member
            ' fails here.
            Dim result As Object = obj1.GetEnumerationType(key_)

            accessor.result = IntegerType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Class action_actionlist_getenumerationtype
        Inherits ElementResolverAction

        Public Sub New(ByVal attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, _
                PhotoshopActionListType.Id, _
                IntegerType.Id)
        End Sub

        Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

            ' This mirrors the descriptor check but matches only the action list type id.
            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then

                Return True

            End If

            Return False

        End Function

        ''' <summary>
        ''' Apart from the subject type it accepts, this body is the same as the descriptor action's
        ''' Execute.
        ''' </summary>
        Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

            Dim key_ As String = ScriptUtils.UndoubleQuotes(accessor.param1)
            Dim obj1 As Object = accessor.prev.result.Obj

            Dim result As Object = obj1.GetEnumerationType(key_)

            accessor.result = IntegerType.Result(result)
            accessor.resolved = True

            Return accessor.result

        End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GetEnumerationType"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
        Get
            ' Both subject ids are joined with a comma into one string, so the element lists two
            ' accepted subject types. This follows the order in which the actions are registered.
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
            Return "photoshop.getenumerationtype"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId() As String
        Get
            Return Id
        End Get
    End Property


    Public Overrides ReadOnly Property ImageKeys() As String
        Get
            Return "getenumerationtype"
        End Get
    End Property


End Class
