' Exposes the TransparentWhites setting of EPS save option objects as a boolean, through one
' MEF-exported resolver with a single action. InitializeMetadata registers that action. Its
' CanHandle accepts only a previous result typed as EPS save options. Execute reads
' TransparentWhites from that result's object and wraps it with BooleanType.Result on the
' accessor.
Imports System
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


<Export(GetType(IElementResolver))> _
Public Class TransparentWhitesResolver
Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
  
    Dim action_epssaveoptions_transparentwhites As New action_epssaveoptions_transparentwhites(0)
    _actions.Add(action_epssaveoptions_transparentwhites)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "TransparentWhites"
    End Get
  End Property
  
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopEPSSaveOptionsType.Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return BooleanType.Id
    End Get
  End Property
  
  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.transparentwhites"
    End Get
  End Property
  
  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "transparentwhites"
    End Get
  End Property
    
  Class action_epssaveoptions_transparentwhites
  Inherits ElementResolverAction
  
    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("epssaveoptions", attributes, PhotoshopEPSSaveOptionsType.Id, BooleanType.Id)
    End Sub
  
    ''' <summary>
    ''' Returns True only when the previous result's TypeId is the EPS save options id; any other
    ''' type id gives False.
    ''' </summary>
    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopEPSSaveOptionsType.Id Then
        Return True
      Else
        Return False
      End If
    End Function
  
    ''' <summary>
    ''' Execute does no type test itself; it stores the wrapped boolean on the accessor, flags it
    ''' resolved and returns that same object.
    ''' </summary>
    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim subject = accessor.prev.result.Obj
      Dim result = subject.TransparentWhites
      accessor.result = BooleanType.Result(result)
      accessor.resolved = True
      Return accessor.result
    End Function    
  End Class
End Class  
