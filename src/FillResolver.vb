' Fills a Photoshop selection from a script, using one to four arguments, and passes the selection
' on. MEF exports the resolver as an IElementResolver. InitializeMetadata registers one action
' with four parameters in the order FillType, Mode, Opacity, PreserveTransparency. CanHandle
' accepts the action only after a step whose result carries the selection type id. Execute picks a
' Fill overload from the argument count, converting Mode and Opacity to integers and
' PreserveTransparency to a Boolean, then republishes the previous selection result so further
' steps can be chained.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class FillResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action_selection_fill As New action_selection_fill(ResolverActionAttributes.None)
    Dim action_selection_fill_param1 As New ElementResolverParameter("FillType", ObjectType.Id, False)
    action_selection_fill.Add(action_selection_fill_param1)

    Dim action_selection_fill_param2 As New ElementResolverParameter("Mode", ObjectType.Id, False)
    action_selection_fill.Add(action_selection_fill_param2)

    Dim action_selection_fill_param3 As New ElementResolverParameter("Opacity", ObjectType.Id, False)
    action_selection_fill.Add(action_selection_fill_param3)

    Dim action_selection_fill_param4 As New ElementResolverParameter("PreserveTransparency", ObjectType.Id, False)
    action_selection_fill.Add(action_selection_fill_param4)

    _actions.Add(action_selection_fill)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "Fill"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopSelectionType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return SubjectType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.fill"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "fill"
    End Get
  End Property

  Public Class action_selection_fill
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver,
                                        ByVal scope As cyrevan.script.common.Scope,
                                        ByVal context As cyrevan.script.common.ElementContext,
                                        ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
      Return accessor.prev.result.TypeId = PhotoshopSelectionType.Id
    End Function

    Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver,
                                      ByVal scope As cyrevan.script.common.Scope,
                                      ByVal context As cyrevan.script.common.ElementContext,
                                      ByVal accessor As cyrevan.script.common.ElementAccessor) As Object

      ' The count checks run in the order one, two, three, four, and the first that holds picks
      ' the call. If none holds, Fill is never called, yet the selection is still returned as the
      ' result.
      If accessor.Has1Params Then
        Dim fillType As Object = accessor.param1
        ' FillType may arrive as a wrapped Result or as a raw value. A Result is unwrapped through
        ' AnyVal so Fill gets the underlying value; any other value goes through untouched, with
        ' no UndoubleQuotes applied.
        If TypeOf fillType Is Result Then fillType = CType(fillType, Result).AnyVal
        Dim pss = accessor.prev.result.Obj
        pss.Fill(fillType)

      ElseIf accessor.Has2Params Then
        Dim fillType As Object = accessor.param1
        If TypeOf fillType Is Result Then fillType = CType(fillType, Result).AnyVal
        Dim mode As String = ScriptUtils.UndoubleQuotes(accessor.param2)
        Dim pss = accessor.prev.result.Obj
        ' Integer.Parse uses the current culture and throws FormatException for text that is not
        ' an integer. A mode of "5" becomes 5, but "5.0" or an empty string stops the step before
        ' Fill runs.
        pss.Fill(fillType, Integer.Parse(mode))

      ElseIf accessor.Has3Params Then
        Dim fillType As Object = accessor.param1
        If TypeOf fillType Is Result Then fillType = CType(fillType, Result).AnyVal
        Dim mode As String = ScriptUtils.UndoubleQuotes(accessor.param2)
        Dim opacity As String = ScriptUtils.UndoubleQuotes(accessor.param3)
        Dim pss = accessor.prev.result.Obj
        ' Opacity follows the same rule: "50" becomes 50, while "50.5" throws before Fill is
        ' reached.
        pss.Fill(fillType, Integer.Parse(mode), Integer.Parse(opacity))

      ElseIf accessor.Has4Params Then
        Dim fillType As Object = accessor.param1
        If TypeOf fillType Is Result Then fillType = CType(fillType, Result).AnyVal
        Dim mode As String = ScriptUtils.UndoubleQuotes(accessor.param2)
        Dim opacity As String = ScriptUtils.UndoubleQuotes(accessor.param3)
        Dim preserve As String = ScriptUtils.UndoubleQuotes(accessor.param4)
        Dim pss = accessor.prev.result.Obj
        ' Boolean.Parse accepts "True" or "false" in any letter case but throws on "1" or "yes",
        ' so the preserve flag must be written as a word.
        pss.Fill(fillType, Integer.Parse(mode), Integer.Parse(opacity), Boolean.Parse(preserve))

      End If
      ' The selection result is passed through rather than replaced, matching ResultTypeIds
      ' returning SubjectType.Id.
      accessor.result = accessor.prev.result

      accessor.resolved = True
      Return accessor.result
    End Function
  End Class

End Class
