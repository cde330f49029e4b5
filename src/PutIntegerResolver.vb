' Two resolvers, exported to MEF under the IElementResolver contract, let a script step call
' PutInteger or PutList on an action descriptor or action list produced by the step before it.
' Each resolver lists its subject and result type ids, and InitializeMetadata fills _actions with
' one nested action per subject type, together with the parameters that action reads. At run time
' CanHandle matches the type id of accessor.prev.result. Execute reads its parameters from the
' accessor, calls the method late-bound on accessor.prev.result.Obj, sets accessor.result and
' marks the accessor resolved. PutInteger hands the same descriptor or list on, while PutList ends
' with an empty result.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PutIntegerResolver
  Inherits AbstractPhotoshopResolver
  Public Class action_actiondescriptor_putinteger
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      ' The descriptor type id and EmptyType id given to the base are the same ids the outer
      ' resolver reports in SubjectTypeIds and ResultTypeIds.
      MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' Only a descriptor qualifies here; a list result goes to action_actionlist_putinteger,
      ' which makes the same check with the list type id.
      If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim key As String = ScriptUtils.UndoubleQuotes(accessor.param1)
      Dim value As String = ScriptUtils.UndoubleQuotes(accessor.param2)

      ' Obj is typed Object, so the call below is late-bound: PutInteger is looked up on the
      ' runtime object, and a missing member fails only when the step runs.
      Dim obj As Object = accessor.prev.result.Obj

      ' Both strings become Int32 only here, so "12" gives 12, while text such as "abc" raises
      ' FormatException and "3000000000" raises OverflowException before PutInteger is called.
      obj.PutInteger(Integer.Parse(key), Integer.Parse(value))

      ' The previous result is passed on rather than an empty one, so this step's result is the
      ' same descriptor, ready for further puts.
      accessor.result = accessor.prev.result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

  Public Class action_actionlist_putinteger
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, EmptyType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim value As String = ScriptUtils.UndoubleQuotes(accessor.param1)

      Dim obj As Object = accessor.prev.result.Obj
      ' A list entry has no key, so only param1 is parsed, with the same Int32 failure cases as
      ' the descriptor action.
      obj.PutInteger(Integer.Parse(value))

      accessor.result = accessor.prev.result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

  Public Overrides ReadOnly Property Name As String
    Get
      Return "PutInteger"
    End Get
  End Property

  ' comma separated
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return EmptyType.Id
    End Get
  End Property

  ''' <summary>
  ''' Id is shared so the type id can be read without an instance; TypeId returns the same string.
  ''' </summary>
  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.putinteger"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "putinteger"
    End Get
  End Property

  Protected Overrides Sub InitializeMetadata()
    Dim a1 As New action_actiondescriptor_putinteger(0)
    ' Key is added before Value, the order in which Execute reads param1 and param2; the list
    ' action gets only Value.
    a1.Add(New ElementResolverParameter("Key", IntegerType.Id, False))
    a1.Add(New ElementResolverParameter("Value", IntegerType.Id, False))
    _actions.Add(a1)

    Dim a2 As New action_actionlist_putinteger(0)
    a2.Add(New ElementResolverParameter("Value", IntegerType.Id, False))
    _actions.Add(a2)
  End Sub

End Class

<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PutListResolver
  Inherits AbstractPhotoshopResolver

  Public Class action_actiondescriptor_putlist
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim key As String = ScriptUtils.UndoubleQuotes(accessor.param1)
      Dim value As Object = accessor.param2
      ' A Result from an earlier step is unwrapped to its AnyVal, so the object it holds reaches
      ' PutList; any other value goes through ScriptUtils.UndoubleQuotes instead.
      If TypeOf value Is Result Then value = CType(value, Result).AnyVal Else value = ScriptUtils.UndoubleQuotes(value)

      Dim obj As Object = accessor.prev.result.Obj

      ' Key goes to PutList as unquoted text without parsing, so its conversion happens in the
      ' late-bound COM call. A list from an earlier step goes as the list itself.
      obj.PutList(key, value)

      ' Unlike PutInteger, this step's result is EmptyType.Result(), not the descriptor it wrote
      ' to.
      accessor.result = EmptyType.Result()
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

  Public Class action_actionlist_putlist
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, EmptyType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim value As Object = accessor.param1
      ' This is the same unwrapping as in the descriptor action; because a list entry has no key,
      ' the value comes from param1.
      If TypeOf value Is Result Then value = CType(value, Result).AnyVal Else value = ScriptUtils.UndoubleQuotes(value)

      Dim obj As Object = accessor.prev.result.Obj

      ' The value is passed as it stands, and the list is not handed on.
      obj.PutList(value)

      accessor.result = EmptyType.Result()
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

  Public Overrides ReadOnly Property Name As String
    Get
      Return "PutList"
    End Get
  End Property

  ' comma separated
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopActionDescriptorType.Id & "," & PhotoshopActionListType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return EmptyType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.putlist"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "putlist"
    End Get
  End Property

  Protected Overrides Sub InitializeMetadata()
    Dim a1 As New action_actiondescriptor_putlist(0)
    a1.Add(New ElementResolverParameter("Key", IntegerType.Id, False))
    a1.Add(New ElementResolverParameter("Value", PhotoshopActionListType.Id, False))
    _actions.Add(a1)

    Dim a2 As New action_actionlist_putlist(0)
    a2.Add(New ElementResolverParameter("Value", PhotoshopActionListType.Id, False))
    _actions.Add(a2)
  End Sub

End Class
