' Exposes a boolean Transparency value for five kinds of Photoshop save and conversion option
' objects through one resolver that MEF can discover. InitializeMetadata registers one nested
' action per subject type. During resolution, each action's CanHandle tests the type id of the
' previous step's result. The matching action's Execute reads Transparency from that result's
' object and wraps it as a boolean result on the accessor. The five ids in SubjectTypeIds mirror
' the five registered actions, so adding or removing a subject type means changing the action
' list, the id list and a nested class together.
Imports System
Imports System.ComponentModel.Composition

Imports cyrevan.script.common


''' <summary>
''' The MEF Export attribute publishes the class under the IElementResolver contract, so a
''' composition container that imports that contract can find it without a direct reference.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class TransparencyResolver
Inherits AbstractPhotoshopResolver

  ''' <summary>
  ''' Fills the inherited _actions list with one action per subject type, each built with the same
  ''' attributes value; each action's CanHandle tests its own subject type id.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
  
    Dim action_exportoptionssaveforweb_transparency As New action_exportoptionssaveforweb_transparency(0)
    _actions.Add(action_exportoptionssaveforweb_transparency)
  
    Dim action_gifsaveoptions_transparency As New action_gifsaveoptions_transparency(0)
    _actions.Add(action_gifsaveoptions_transparency)
  
    Dim action_indexedconversionoptions_transparency As New action_indexedconversionoptions_transparency(0)
    _actions.Add(action_indexedconversionoptions_transparency)
  
    Dim action_pdfsaveoptions_transparency As New action_pdfsaveoptions_transparency(0)
    _actions.Add(action_pdfsaveoptions_transparency)
  
    Dim action_tiffsaveoptions_transparency As New action_tiffsaveoptions_transparency(0)
    _actions.Add(action_tiffsaveoptions_transparency)
  End Sub

  Public Overrides ReadOnly Property Name As String
    Get
      Return "Transparency"
    End Get
  End Property
  
  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      ' Joins the five subject ids with bare commas and no spaces, giving one string whose five
      ' entries line up with the five actions registered in InitializeMetadata.
      Return PhotoshopExportOptionsSaveForWebType.Id + "," + PhotoshopGIFSaveOptionsType.Id + "," + PhotoshopIndexedConversionOptionsType.Id + "," + PhotoshopPDFSaveOptionsType.Id + "," + PhotoshopTiffSaveOptionsType.Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return BooleanType.Id
    End Get
  End Property
  
  ''' <summary>
  ''' Shared so the id can be read without an instance; TypeId below returns this same value, so the
  ''' instance-level and type-level ids stay identical.
  ''' </summary>
  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.transparency"
    End Get
  End Property
  
  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property
  
  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "transparency"
    End Get
  End Property
    
  ''' <summary>
  ''' Handles export-for-web option objects; the base constructor gets a short key, the attributes,
  ''' the accepted subject type id and the boolean result type id, the last two matching what
  ''' CanHandle tests and what Execute produces.
  ''' </summary>
  Class action_exportoptionssaveforweb_transparency
  Inherits ElementResolverAction
  
    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("exportoptionssaveforweb", attributes, PhotoshopExportOptionsSaveForWebType.Id, BooleanType.Id)
    End Sub
  
    ''' <summary>
    ''' Accepts the step only when the previous result's TypeId equals the export-for-web options
    ''' id; any other type id returns False.
    ''' </summary>
    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopExportOptionsSaveForWebType.Id Then
        Return True
      Else
        Return False
      End If
    End Function
  
    ''' <summary>
    ''' Reads Transparency from the previous result's underlying object and wraps it with
    ''' BooleanType.Result. It stores the wrapped value on the accessor, marks the accessor resolved
    ''' and returns that same object, so the accessor and the return value carry one result.
    ''' </summary>
    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim subject = accessor.prev.result.Obj
      Dim result = subject.Transparency
      accessor.result = BooleanType.Result(result)
      accessor.resolved = True
      Return accessor.result
    End Function    
  End Class
  ''' <summary>
  ''' Same pattern as the export-for-web action, keyed to the GIF save options id; only the tested
  ''' type id and the key differ.
  ''' </summary>
  Class action_gifsaveoptions_transparency
  Inherits ElementResolverAction
  
    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("gifsaveoptions", attributes, PhotoshopGIFSaveOptionsType.Id, BooleanType.Id)
    End Sub
  
    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopGIFSaveOptionsType.Id Then
        Return True
      Else
        Return False
      End If
    End Function
  
    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      ' Execute does no type test of its own; it reads Transparency from whatever object the
      ' previous result carries.
      Dim subject = accessor.prev.result.Obj
      Dim result = subject.Transparency
      accessor.result = BooleanType.Result(result)
      accessor.resolved = True
      Return accessor.result
    End Function    
  End Class
  ''' <summary>
  ''' Same pattern, keyed to the indexed conversion options id, for reading Transparency from those
  ''' option objects.
  ''' </summary>
  Class action_indexedconversionoptions_transparency
  Inherits ElementResolverAction
  
    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("indexedconversionoptions", attributes, PhotoshopIndexedConversionOptionsType.Id, BooleanType.Id)
    End Sub
  
    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopIndexedConversionOptionsType.Id Then
        Return True
      Else
        Return False
      End If
    End Function
  
    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim subject = accessor.prev.result.Obj
      Dim result = subject.Transparency
      accessor.result = BooleanType.Result(result)
      accessor.resolved = True
      Return accessor.result
    End Function    
  End Class
  ''' <summary>
  ''' Same pattern, keyed to the PDF save options id.
  ''' </summary>
  Class action_pdfsaveoptions_transparency
  Inherits ElementResolverAction
  
    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("pdfsaveoptions", attributes, PhotoshopPDFSaveOptionsType.Id, BooleanType.Id)
    End Sub
  
    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopPDFSaveOptionsType.Id Then
        Return True
      Else
        Return False
      End If
    End Function
  
    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim subject = accessor.prev.result.Obj
      Dim result = subject.Transparency
      accessor.result = BooleanType.Result(result)
      accessor.resolved = True
      Return accessor.result
    End Function    
  End Class
  ''' <summary>
  ''' Same pattern, keyed to the TIFF save options id; it is the fifth id listed in SubjectTypeIds.
  ''' </summary>
  Class action_tiffsaveoptions_transparency
  Inherits ElementResolverAction
  
    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("tiffsaveoptions", attributes, PhotoshopTiffSaveOptionsType.Id, BooleanType.Id)
    End Sub
  
    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.prev.result.TypeId = PhotoshopTiffSaveOptionsType.Id Then
        Return True
      Else
        Return False
      End If
    End Function
  
    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      Dim subject = accessor.prev.result.Obj
      Dim result = subject.Transparency
      accessor.result = BooleanType.Result(result)
      accessor.resolved = True
      Return accessor.result
    End Function    
  End Class
End Class  
