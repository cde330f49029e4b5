' PutObjectResolver, exported to MEF as an IElementResolver, lets a script step call PutObject on
' an action descriptor or action list produced by the step before it. InitializeMetadata adds one
' nested action per subject type. Each action's CanHandle accepts only a previous result whose
' type id matches its own subject. Execute parses the integer arguments, unwraps a value that
' arrives as a Result, makes the late-bound call on accessor.prev.result.Obj and hands that same
' descriptor or list on as its result.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PutObjectResolver
  Inherits AbstractPhotoshopResolver

  Public Class action_actiondescriptor_putobject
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
      Dim classId As String = ScriptUtils.UndoubleQuotes(accessor.param2)
      Dim objValue As Object = accessor.param3
      ' A value from an earlier step arrives as a Result and is replaced by its AnyVal, so the
      ' object inside reaches PutObject; anything else is passed as it stands, without the
      ' UndoubleQuotes step the key and class go through.
      If TypeOf objValue Is common.Result Then
        objValue = CType(objValue, common.Result).AnyVal
      End If

      Dim obj As Object = accessor.prev.result.Obj

      ' Key and ClassID must both parse as Int32: with "5" and "7" the call gets 5 and 7, and a
      ' failure in either raises before PutObject is called.
      obj.PutObject(Integer.Parse(key), Integer.Parse(classId), objValue)

      ' The previous result goes on unchanged, so a later step can keep writing to the same
      ' descriptor.
      accessor.result = accessor.prev.result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

  Public Class action_actionlist_putobject
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("actionlist", attributes, PhotoshopActionListType.Id, EmptyType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopActionListType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim classId As String = ScriptUtils.UndoubleQuotes(accessor.param1)
      Dim objValue As Object = accessor.param2
      If TypeOf objValue Is common.Result Then
        objValue = CType(objValue, common.Result).AnyVal
      End If

      Dim obj As Object = accessor.prev.result.Obj

      ' A list entry has no key, so ClassID comes from param1 and the value from param2; the parse
      ' and unwrapping rules match the descriptor action.
      obj.PutObject(Integer.Parse(classId), objValue)

      accessor.result = accessor.prev.result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

  Public Overrides ReadOnly Property Name As String
    Get
      Return "PutObject"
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
      Return "photoshop.putobject"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "putobject"
    End Get
  End Property

  Protected Overrides Sub InitializeMetadata()
    Dim a1 As New action_actiondescriptor_putobject(0)
    a1.Add(New ElementResolverParameter("Key", IntegerType.Id, False))
    a1.Add(New ElementResolverParameter("ClassID", IntegerType.Id, False))
    a1.Add(New ElementResolverParameter("Value", PhotoshopActionDescriptorType.Id, False))
    _actions.Add(a1)

    Dim a2 As New action_actionlist_putobject(0)
    a2.Add(New ElementResolverParameter("ClassID", IntegerType.Id, False))
    a2.Add(New ElementResolverParameter("Value", PhotoshopActionDescriptorType.Id, False))
    _actions.Add(a2)
  End Sub

End Class
