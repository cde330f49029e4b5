' Runs a trap operation on a Photoshop document from a script step and yields an empty result,
' through one MEF-exported resolver. InitializeMetadata registers a single action with one
' parameter, Width, declared with the integer type id. CanHandle accepts only a previous result
' typed as a document. Execute reads Width from param1 and calls Trap on that document object.
Imports System
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


<Export(GetType(IElementResolver))> _
Public Class TrapResolver
Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
  
    Dim action_document_trap As New action_document_trap(0)
    ' Width is the only parameter registered, and Execute reads it back as param1.
    Dim action_document_trap_parameter1 As New ElementResolverParameter("Width", IntegerType.Id, False)
    action_document_trap.Add(action_document_trap_parameter1)
    _actions.Add(action_document_trap)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "Trap"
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
      Return "photoshop.trap"
    End Get
  End Property
  
  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "trap"
    End Get
  End Property
    
  Class action_document_trap
  Inherits ElementResolverAction
  
    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("document", attributes, PhotoshopDocumentType.Id, EmptyType.Id)
    End Sub
  
    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
        Return True
      Else
        Return False
      End If
    End Function
  
    ''' <summary>
    ''' Converts param1 with CStr and passes it through ScriptUtils.UndoubleQuotes before calling
    ''' Trap, so the document receives that string form rather than the raw parameter value. The
    ''' result is EmptyType.Result, matching the empty type id given in ResultTypeIds and in the
    ''' constructor.
    ''' </summary>
    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim Width = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
      Dim subject = accessor.prev.result.Obj
      subject.Trap(Width)
      accessor.result = EmptyType.Result()
      accessor.resolved = True
      Return accessor.result
    End Function    
  End Class
End Class  
