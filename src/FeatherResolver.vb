' Adds a scripting step that feathers a Photoshop selection by a numeric amount and then hands the
' same selection on. MEF exports the class under the IElementResolver contract. InitializeMetadata
' registers one action, with a single "By" parameter, into the inherited _actions list. At run
' time CanHandle gates the action on the previous step's result type. Execute then parses the
' parameter, feathers the object held by that previous result, and republishes the previous result
' so further steps keep working on the selection.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class FeatherResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action_selection_feather As New action_selection_feather(ResolverActionAttributes.None)
    Dim action_selection_feather_param1 As New ElementResolverParameter("By", DoubleType.Id, False)
    action_selection_feather.Add(action_selection_feather_param1)

    _actions.Add(action_selection_feather)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "Feather"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopSelectionType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      ' Reports SubjectType rather than a concrete type because Execute returns the incoming
      ' selection result unchanged.
      Return SubjectType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.feather"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      ' TypeId returns the shared Id, so the class and its instances report the same key.
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "feather"
    End Get
  End Property

  Public Class action_selection_feather
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("selection", attributes, PhotoshopSelectionType.Id, SubjectType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver,
                                        ByVal scope As cyrevan.script.common.Scope,
                                        ByVal context As cyrevan.script.common.ElementContext,
                                        ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
      ' Only the previous result's TypeId is compared, so any step whose result carries the
      ' selection type id qualifies, whatever object its Obj holds.
      Return accessor.prev.result.TypeId = PhotoshopSelectionType.Id
    End Function

    Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver,
                                      ByVal scope As cyrevan.script.common.Scope,
                                      ByVal context As cyrevan.script.common.ElementContext,
                                      ByVal accessor As cyrevan.script.common.ElementAccessor) As Object

      Dim by As String = ScriptUtils.UndoubleQuotes(accessor.param1)
      Dim pss = accessor.prev.result.Obj
      ' Double.Parse uses the invariant culture and throws on empty or non-numeric text, so
      ' "2.5" reads as 2.5 whatever the current culture.
      pss.Feather(Double.Parse(by, CultureInfo.InvariantCulture))
      ' Passing the previous result through, rather than building a new one, is what lets a script
      ' chain another selection step after Feather.
      accessor.result = accessor.prev.result

      accessor.resolved = True
      Return accessor.result
    End Function
  End Class

End Class
