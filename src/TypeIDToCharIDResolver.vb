' Converts a type id to its char id by asking the Photoshop application object, through one
' MEF-exported resolver whose single action returns a string. InitializeMetadata registers one
' TypeID parameter. CanHandle accepts only a previous result typed as the application. Execute
' passes param1 to TypeIDToCharID on that object and wraps the answer with StringType.Result.
Imports System
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


<Export(GetType(IElementResolver))> _
Public Class TypeIDToCharIDResolver
Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
  
    Dim action_application_typeidtocharid As New action_application_typeidtocharid(0)
    Dim action_application_typeidtocharid_parameter1 As New ElementResolverParameter("TypeID", IntegerType.Id, False)
    action_application_typeidtocharid.Add(action_application_typeidtocharid_parameter1)
    _actions.Add(action_application_typeidtocharid)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "TypeIDToCharID"
    End Get
  End Property
  
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopApplicationType.Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return StringType.Id
    End Get
  End Property
  
  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.typeidtocharid"
    End Get
  End Property
  
  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "typeidtocharid"
    End Get
  End Property
    
  Class action_application_typeidtocharid
  Inherits ElementResolverAction
  
    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("application", attributes, PhotoshopApplicationType.Id, StringType.Id)
    End Sub
  
    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopApplicationType.Id Then
        Return True
      Else
        Return False
      End If
    End Function
  
    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      ' Converts param1 to a string and passes it through ScriptUtils.UndoubleQuotes; that string,
      ' held in a local named TypeId, is what TypeIDToCharID receives.
      Dim TypeId = ScriptUtils.UndoubleQuotes(CStr(accessor.param1))
      Dim subject = accessor.prev.result.Obj
      Dim result = subject.TypeIDToCharID(TypeId)
      ' CStr turns the application's answer into a String before wrapping, in line with the
      ' StringType id declared in ResultTypeIds and in the constructor.
      accessor.result = StringType.Result(CStr(result))
      accessor.resolved = True
      Return accessor.result
    End Function    
  End Class
End Class  
