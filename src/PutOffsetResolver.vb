' PutOffsetResolver, exported to MEF as an IElementResolver, lets a script step call PutOffset on
' an action reference produced by the step before it. Its single action accepts only a reference
' result and reads DesiredClass and Value from the accessor. It then makes the late-bound call on
' the reference object and ends the step with an empty result.
Imports System
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(cyrevan.script.common.IElementResolver))> _
Public Class PutOffsetResolver
  Inherits AbstractPhotoshopResolver

  Public Class action_actionreference_putoffset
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

      ' Neither argument goes through Integer.Parse here, so both reach PutOffset as strings, and
      ' any conversion to the integers the metadata declares is left to the late-bound call.
      obj.PutOffset(desiredclass, value)

      ' An empty result is returned, so unlike PutName, the reference is not handed on as this
      ' step's result.
      accessor.result = EmptyType.Result()
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

  Public Overrides ReadOnly Property Name As String
    Get
      Return "PutOffset"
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
      Return "photoshop.putoffset"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "putoffset"
    End Get
  End Property

  Protected Overrides Sub InitializeMetadata()
    Dim a1 As New action_actionreference_putoffset(0)
    a1.Add(New ElementResolverParameter("DesiredClass", IntegerType.Id, False))
    a1.Add(New ElementResolverParameter("Value", IntegerType.Id, False))
    _actions.Add(a1)
  End Sub

End Class
