' Reads the first-line indent of a Photoshop text item for a script. MEF exports the class as an
' IElementResolver, and InitializeMetadata registers one parameterless action. CanHandle accepts
' that action only after a step whose result carries the text-item type id. Execute reads
' FirstLineIndent from the object in that result and wraps it as a Double result, which replaces
' the text item for later steps.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class FirstLineIndentResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action_textitem_firstlineindent As New action_textitem_firstlineindent(ResolverActionAttributes.None)

    _actions.Add(action_textitem_firstlineindent)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "FirstLineIndent"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopTextItemType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      ' Double matches what Execute produces, since every path through it wraps the indent with
      ' DoubleType.Result.
      Return DoubleType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.firstlineindent"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "firstlineindent"
    End Get
  End Property

  Public Class action_textitem_firstlineindent
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("textitem", attributes, PhotoshopTextItemType.Id, DoubleType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver,
                                        ByVal scope As cyrevan.script.common.Scope,
                                        ByVal context As cyrevan.script.common.ElementContext,
                                        ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
      Return accessor.prev.result.TypeId = PhotoshopTextItemType.Id
    End Function

    Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver,
                                      ByVal scope As cyrevan.script.common.Scope,
                                      ByVal context As cyrevan.script.common.ElementContext,
                                      ByVal accessor As cyrevan.script.common.ElementAccessor) As Object

      ' Execute has no isSettingValue branch, so accessor.value is never read and an assignment
      ' step returns the current indent.
      Dim pti = accessor.prev.result.Obj
      Dim val = pti.FirstLineIndent
      ' For an indent of 12, the chain continues with a Double result of 12, and the text item
      ' itself is not passed on.
      accessor.result = DoubleType.Result(val)

      accessor.resolved = True
      Return accessor.result
    End Function
  End Class

End Class
