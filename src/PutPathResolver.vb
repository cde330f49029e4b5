' PutPathResolver, exported to MEF as an IElementResolver, lets a script step call PutPath on an
' action descriptor or action list produced by the step before it. InitializeMetadata adds a
' descriptor action taking Key and Value and a list action taking only Value. Each action's
' CanHandle accepts only a previous result of its own subject type. Execute passes the strings to
' the late-bound PutPath on accessor.prev.result.Obj and ends the step with an empty result.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PutPathResolver
  Inherits AbstractPhotoshopResolver
  Public Class action_actiondescriptor_putpath
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("actiondescriptor", attributes, PhotoshopActionDescriptorType.Id, EmptyType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' This type check is what separates this action from action_actionlist_putpath, which tests
      ' the list type id instead.
      If accessor.prev.result.TypeId = PhotoshopActionDescriptorType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim key As String = ScriptUtils.UndoubleQuotes(accessor.param1)
      Dim value As String = ScriptUtils.UndoubleQuotes(accessor.param2)

      Dim obj As Object = accessor.prev.result.Obj

      ' Key is passed as a string without Integer.Parse, as is the path in Value, so any
      ' conversion happens in the late-bound call.
      obj.PutPath(key, value)

      ' The descriptor itself is not returned; a later step gets an empty result instead.
      accessor.result = EmptyType.Result()
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

  Public Class action_actionlist_putpath
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, EmptyType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      ' A list entry carries no key, so the path comes from param1.
      Dim value As String = ScriptUtils.UndoubleQuotes(accessor.param1)

      Dim obj As Object = accessor.prev.result.Obj

      ' Obj is typed Object, so PutPath is looked up on the runtime list object, and a missing
      ' member fails only when the step runs.
      obj.PutPath(value)

      accessor.result = EmptyType.Result()
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

  Public Overrides ReadOnly Property Name As String
    Get
      Return "PutPath"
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
      Return "photoshop.putpath"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "putpath"
    End Get
  End Property

  Protected Overrides Sub InitializeMetadata()
    Dim a1 As New action_actiondescriptor_putpath(0)
    a1.Add(New ElementResolverParameter("Key", IntegerType.Id, False))
    a1.Add(New ElementResolverParameter("Value", StringType.Id, False))
    _actions.Add(a1)

    Dim a2 As New action_actionlist_putpath(0)
    a2.Add(New ElementResolverParameter("Value", StringType.Id, False))
    _actions.Add(a2)
  End Sub

End Class
