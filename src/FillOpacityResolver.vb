' Reads or writes the fill opacity of a Photoshop art layer from a script. The MEF-exported
' resolver registers one parameterless action. CanHandle accepts that action only after a step
' whose result has the art-layer type id. Execute branches on accessor.isSettingValue. An
' assignment copies accessor.value.DoubleVal onto the layer and keeps the layer as the result,
' while a read wraps the current FillOpacity in a Double result.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class FillOpacityResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action_artlayer_fillopacity As New action_artlayer_fillopacity(ResolverActionAttributes.None)

    _actions.Add(action_artlayer_fillopacity)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "FillOpacity"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopArtLayerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return DoubleType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.fillopacity"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "fillopacity"
    End Get
  End Property

  Public Class action_artlayer_fillopacity
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, DoubleType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver,
                                        ByVal scope As cyrevan.script.common.Scope,
                                        ByVal context As cyrevan.script.common.ElementContext,
                                        ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
      Return accessor.prev.result.TypeId = PhotoshopArtLayerType.Id
    End Function

    Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver,
                                      ByVal scope As cyrevan.script.common.Scope,
                                      ByVal context As cyrevan.script.common.ElementContext,
                                      ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
      ' One action serves both directions; isSettingValue decides whether accessor.value is
      ' consumed or ignored.
      If accessor.isSettingValue Then
        Dim pss = accessor.prev.result.Obj
        ' DoubleVal is applied with no range check here, so any limit on opacity comes from the
        ' layer object itself.
        pss.FillOpacity = accessor.value.DoubleVal
        ' After an assignment the result is the layer rather than the number, so a chained step
        ' continues on the layer.
        accessor.result = accessor.prev.result
      Else
        Dim pss = accessor.prev.result.Obj
        Dim val = pss.FillOpacity
        ' On a read, say of a layer at 75, the chain continues with a Double result holding 75
        ' instead of the layer.
        accessor.result = DoubleType.Result(val)
      End If

      accessor.resolved = True
      Return accessor.result
    End Function
  End Class

End Class
