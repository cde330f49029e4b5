' Fills a Photoshop path item from a script using seven settings, and yields no value. MEF exports
' the resolver as an IElementResolver. InitializeMetadata registers one action whose parameters
' are added in a fixed order, FillColor through WholePath. CanHandle admits the action only after
' a step whose result carries the path-item type id. Execute reads param1 to param7 by position,
' passes each through UndoubleQuotes as text, hands all seven to FillPath on the object from the
' previous result, and returns an empty result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class FillPathResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action_pathitem_fillpath As New action_pathitem_fillpath(ResolverActionAttributes.None)
    ' Parameters line up with accessor.param1 to param7 in the order they are added here, and that
    ' order matches the argument order of the FillPath call in Execute. Swapping two Add calls
    ' would send, for example, the opacity text into the mode slot.
    Dim action_pathitem_fillpath_param1 As New ElementResolverParameter("FillColor", ObjectType.Id, False)
    action_pathitem_fillpath.Add(action_pathitem_fillpath_param1)

    Dim action_pathitem_fillpath_param2 As New ElementResolverParameter("Mode", ObjectType.Id, False)
    action_pathitem_fillpath.Add(action_pathitem_fillpath_param2)

    Dim action_pathitem_fillpath_param3 As New ElementResolverParameter("Opacity", ObjectType.Id, False)
    action_pathitem_fillpath.Add(action_pathitem_fillpath_param3)

    Dim action_pathitem_fillpath_param4 As New ElementResolverParameter("PreserveTransparency", ObjectType.Id, False)
    action_pathitem_fillpath.Add(action_pathitem_fillpath_param4)

    Dim action_pathitem_fillpath_param5 As New ElementResolverParameter("Feather", ObjectType.Id, False)
    action_pathitem_fillpath.Add(action_pathitem_fillpath_param5)

    Dim action_pathitem_fillpath_param6 As New ElementResolverParameter("AntiAlias", ObjectType.Id, False)
    action_pathitem_fillpath.Add(action_pathitem_fillpath_param6)

    Dim action_pathitem_fillpath_param7 As New ElementResolverParameter("WholePath", ObjectType.Id, False)
    action_pathitem_fillpath.Add(action_pathitem_fillpath_param7)

    _actions.Add(action_pathitem_fillpath)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "FillPath"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopPathItemType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      ' EmptyType signals that a FillPath step gives later steps no value to work on.
      Return EmptyType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.fillpath"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "fillpath"
    End Get
  End Property

  Public Class action_pathitem_fillpath
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("pathitem", attributes, PhotoshopPathItemType.Id, EmptyType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver,
                                        ByVal scope As cyrevan.script.common.Scope,
                                        ByVal context As cyrevan.script.common.ElementContext,
                                        ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
      Return accessor.prev.result.TypeId = PhotoshopPathItemType.Id
    End Function

    Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver,
                                      ByVal scope As cyrevan.script.common.Scope,
                                      ByVal context As cyrevan.script.common.ElementContext,
                                      ByVal accessor As cyrevan.script.common.ElementAccessor) As Object

      ' Each of the seven values is read without condition and kept as text. Nothing is parsed
      ' here, so FillPath receives strings such as "50" or "True" rather than numbers or flags.
      Dim fillColor As String = ScriptUtils.UndoubleQuotes(accessor.param1)
      Dim mode As String = ScriptUtils.UndoubleQuotes(accessor.param2)
      Dim opacity As String = ScriptUtils.UndoubleQuotes(accessor.param3)
      Dim preserveTransparency As String = ScriptUtils.UndoubleQuotes(accessor.param4)
      Dim feather As String = ScriptUtils.UndoubleQuotes(accessor.param5)
      Dim antiAlias As String = ScriptUtils.UndoubleQuotes(accessor.param6)
      Dim wholePath As String = ScriptUtils.UndoubleQuotes(accessor.param7)

      ' The previous result must hold the path item, which CanHandle has already checked by type
      ' id.
      Dim ppi = accessor.prev.result.Obj
      ppi.FillPath(fillColor, mode, opacity, preserveTransparency, feather, antiAlias, wholePath)

      ' The path item is not handed on; the result is replaced by an empty one, so nothing can be
      ' chained after FillPath.
      accessor.result = EmptyType.Result()
      accessor.resolved = True
      Return accessor.result
    End Function
  End Class

End Class
