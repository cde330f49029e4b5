' Exposes whether an art layer's transparent pixels are locked, as a boolean, through one
' MEF-exported resolver with a single action. InitializeMetadata registers that action. Its
' CanHandle accepts only a previous result typed as an art layer. Execute reads
' TransparentPixelsLocked from that result's object, wraps it as a boolean result and stores it on
' the accessor.
Imports System
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


<Export(GetType(IElementResolver))> _
Public Class TransparentPixelsLockedResolver
Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
  
    Dim action_artlayer_transparentpixelslocked As New action_artlayer_transparentpixelslocked(0)
    _actions.Add(action_artlayer_transparentpixelslocked)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "TransparentPixelsLocked"
    End Get
  End Property
  
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopArtLayerType.Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return BooleanType.Id
    End Get
  End Property
  
  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.transparentpixelslocked"
    End Get
  End Property
  
  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "transparentpixelslocked"
    End Get
  End Property
    
  Class action_artlayer_transparentpixelslocked
  Inherits ElementResolverAction
  
    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("artlayer", attributes, PhotoshopArtLayerType.Id, BooleanType.Id)
    End Sub
  
    ''' <summary>
    ''' Returns True only for a previous result whose TypeId is the art layer id; every other type
    ''' id gives False.
    ''' </summary>
    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopArtLayerType.Id Then
        Return True
      Else
        Return False
      End If
    End Function
  
    ''' <summary>
    ''' Stores the wrapped boolean on the accessor, then marks it resolved, and returns the same
    ''' object it stored, so caller and accessor hold one result.
    ''' </summary>
    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim subject = accessor.prev.result.Obj
      Dim result = subject.TransparentPixelsLocked
      accessor.result = BooleanType.Result(result)
      accessor.resolved = True
      Return accessor.result
    End Function    
  End Class
End Class  
