' Trims a Photoshop document from a script step through one MEF-exported resolver whose single
' action takes five object-typed parameters and returns an empty result. InitializeMetadata
' registers Type, Top, Left, Bottom and Right in that order. Execute reads them back as param1 to
' param5, converts each with CStr and ScriptUtils.UndoubleQuotes, and passes them to the
' document's Trim in the same order.
Imports System
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


<Export(GetType(IElementResolver))> _
Public Class TrimResolver
Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
  
    Dim action_document_trim As New action_document_trim(0)
    ' Execute maps param1 to param5 onto Type, Top, Left, Bottom and Right in the order these
    ' parameters are added, so this list and Execute must change together or values reach the
    ' wrong Trim arguments.
    Dim action_document_trim_parameter1 As New ElementResolverParameter("Type", ObjectType.Id, False)
    action_document_trim.Add(action_document_trim_parameter1)
    Dim action_document_trim_parameter2 As New ElementResolverParameter("Top", ObjectType.Id, False)
    action_document_trim.Add(action_document_trim_parameter2)
    Dim action_document_trim_parameter3 As New ElementResolverParameter("Left", ObjectType.Id, False)
    action_document_trim.Add(action_document_trim_parameter3)
    Dim action_document_trim_parameter4 As New ElementResolverParameter("Bottom", ObjectType.Id, False)
    action_document_trim.Add(action_document_trim_parameter4)
    Dim action_document_trim_parameter5 As New ElementResolverParameter("Right", ObjectType.Id, False)
    action_document_trim.Add(action_document_trim_parameter5)
    _actions.Add(action_document_trim)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "Trim"
    End Get
  End Property
  
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopDocumentType.Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return EmptyType.Id
    End Get
  End Property
  
  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.trim"
    End Get
  End Property
  
  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "trim"
    End Get
  End Property
    
  Class action_document_trim
  Inherits ElementResolverAction
  
    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
    End Sub
  
    ''' <summary>
    ''' Accepts only a previous result whose TypeId is the Photoshop document id.
    ''' </summary>
    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
        Return True
      Else
        Return False
      End If
    End Function
  
    ''' <summary>
    ''' Converts all five values to strings before the call, so Trim receives strings although the
    ''' parameters are declared with the object type id. The action returns EmptyType.Result once
    ''' the call completes.
    ''' </summary>
    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim Type = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
      Dim Top = ScriptUtils.UndoubleQuotes(CStr(accessor.param2))
      Dim Left = ScriptUtils.UndoubleQuotes(CStr(accessor.param3))
      Dim Bottom = ScriptUtils.UndoubleQuotes(CStr(accessor.param4))
      Dim Right = ScriptUtils.UndoubleQuotes(CStr(accessor.param5))
      Dim subject = accessor.prev.result.Obj
      subject.Trim(Type, Top, Left, Bottom, Right)
      accessor.result = EmptyType.Result()
      accessor.resolved = True
      Return accessor.result
    End Function    
  End Class
End Class  
