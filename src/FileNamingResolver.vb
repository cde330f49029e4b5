' Exposes the FileNaming value of a Photoshop batch-options object to scripts as a generic object
' result. MEF exports the class as an IElementResolver, and InitializeMetadata registers a single
' action with no parameters. CanHandle accepts only a previous result that carries the
' batch-options type id. Execute reads FileNaming from the object in that result and wraps it with
' ObjectType.Result, and that wrapped value becomes what later steps act on.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))>
Public Class FileNamingResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' No parameters are added, so Execute reads no accessor params and takes everything from the
    ' previous result.
    Dim action_batchoptions_filenaming As New action_batchoptions_filenaming(ResolverActionAttributes.None)

    _actions.Add(action_batchoptions_filenaming)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "FileNaming"
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopBatchOptionsType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      ' ObjectType is declared because FileNaming's value is passed on without being converted to
      ' a narrower script type.
      Return ObjectType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.filenaming"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "filenaming"
    End Get
  End Property

  Public Class action_batchoptions_filenaming
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("batchoptions", attributes, PhotoshopBatchOptionsType.Id, ObjectType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As cyrevan.script.common.IElementResolver,
                                        ByVal scope As cyrevan.script.common.Scope,
                                        ByVal context As cyrevan.script.common.ElementContext,
                                        ByVal accessor As cyrevan.script.common.ElementAccessor) As Boolean
      Return accessor.prev.result.TypeId = PhotoshopBatchOptionsType.Id
    End Function

    Public Overrides Function Execute(ByVal resolver As cyrevan.script.common.IElementResolver,
                                      ByVal scope As cyrevan.script.common.Scope,
                                      ByVal context As cyrevan.script.common.ElementContext,
                                      ByVal accessor As cyrevan.script.common.ElementAccessor) As Object
      Dim psbo = accessor.prev.result.Obj
      Dim val = psbo.FileNaming
      ' The value is wrapped with no conversion or check, so whatever FileNaming returns is
      ' exactly what later steps receive in place of the batch options.
      accessor.result = ObjectType.Result(val)

      accessor.resolved = True
      Return accessor.result
    End Function
  End Class

End Class
