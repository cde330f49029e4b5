' Adds a chainable GetString step that reads a string out of the previous step's action descriptor
' or action list and yields it as a script string. The resolver carries two nested actions, one
' per subject type. During chain evaluation, the action whose CanHandle matches the previous
' result's TypeId runs. It then makes a late-bound GetString call on the wrapped object with the
' unquoted argument. Nothing is kept between calls: every Execute reads its input from the
' accessor and writes its output back there.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' Resolver for Photoshop String
''' 
''' For supporting chaining execution
''' </summary>
<Export(GetType(IElementResolver))>
Public Class GetStringResolver
    Inherits AbstractPhotoshopResolver

    ''' <summary>
    ''' The order of the two Add calls mirrors the order of SubjectTypeIds; the descriptor form
    ''' takes "Key" and the list form takes "Index", both typed with IntegerType.Id.
    ''' </summary>
    Protected Overrides Sub InitializeMetadata()
        Dim act1 As New action_actiondescriptor_getstring(0)
        Dim p11 As New ElementResolverParameter("Key", IntegerType.Id, False)
        act1.Add(p11)
        _actions.Add(act1)

        Dim act2 As New action_actionlist_getstring(0)
        Dim p21 As New ElementResolverParameter("Index", IntegerType.Id, False)
        act2.Add(p21)
        _actions.Add(act2)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GetString"
        End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds As String
        Get
            Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
        Get
            Return StringType.Id
        End Get
    End Property

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.getstring"
        End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
        Get
            Return Id
        End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
        Get
            Return "getstring"
        End Get
    End Property

    ''' <summary>
    ''' Handles a previous result whose TypeId is the descriptor type and declares StringType as its
    ''' output.
    ''' </summary>
    Class action_actiondescriptor_getstring

        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            ' Only the TypeId string is checked, so a result tagged as a descriptor is accepted
            ' whatever object it wraps.
            If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim descriptor As Object = CType(accessor.prev.result.Obj, Object)
            ' Bound at run time because descriptor is typed Object; the argument reaches GetString
            ' as the unquoted String.
            Dim str As Object = descriptor.GetString(param1)
            ' CStr converts whatever GetString returned before it is wrapped, so the stored result
            ' is a String rather than a raw Object.
            accessor.result = StringType.Result(CStr(str))
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

    ''' <summary>
    ''' Mirror of the descriptor action for action lists, reading by the Index argument instead of a
    ''' key.
    ''' </summary>
    Class action_actionlist_getstring

        Inherits ElementResolverAction

        Public Sub New(attributes As ResolverActionAttributes)
            MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, StringType.Id)
        End Sub

        Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
            If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
            Dim param1 As String = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
            Dim list As Object = CType(accessor.prev.result.Obj, Object)
            Dim str As Object = list.GetString(param1)
            ' The result is stored, marked resolved and returned in one step, so the accessor and
            ' the caller hold the same wrapped string.
            accessor.result = StringType.Result(CStr(str))
            accessor.resolved = True
            Return accessor.result
        End Function

    End Class

End Class
