' PutNameResolver, exported to MEF as an IElementResolver, lets a script step call PutName on an
' action reference produced by the step before it. InitializeMetadata registers its single action
' with a DesiredClass integer and a Value string. CanHandle accepts only a reference result, and
' Execute parses the class, makes the late-bound call and hands the reference on.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PutNameResolver
  Inherits AbstractPhotoshopResolver

  Public Class action_actionreference_putname
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("actionreference", attributes, PhotoshopActionReferenceType.Id, EmptyType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopActionReferenceType.Id Then Return True
      Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim desiredclass As String = ScriptUtils.UndoubleQuotes(accessor.param1)
      Dim value As String = ScriptUtils.UndoubleQuotes(accessor.param2)

      Dim obj As Object = accessor.prev.result.Obj

      ' Only DesiredClass goes through Integer.Parse, so "abc" or an out-of-range number there
      ' raises before the call, while Value reaches PutName as text.
      obj.PutName(Integer.Parse(desiredclass), value)

      ' Returning the previous result keeps the same reference as this step's result, so a later
      ' step can build on it.
      accessor.result = accessor.prev.result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

  Public Overrides ReadOnly Property Name As String
    Get
      Return "PutName"
    End Get
  End Property

  ' comma separated
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopActionReferenceType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return EmptyType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.putname"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "putname"
    End Get
  End Property

  Protected Overrides Sub InitializeMetadata()
    Dim a1 As New action_actionreference_putname(0)
    a1.Add(New ElementResolverParameter("DesiredClass", IntegerType.Id, False))
    a1.Add(New ElementResolverParameter("Value", StringType.Id, False))
    _actions.Add(a1)
  End Sub

End Class
