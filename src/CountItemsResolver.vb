' Registers an element resolver that reads CountItems from a document value. The Export attribute
' makes it discoverable as an IElementResolver. Unlike the document-info resolvers, its one action
' takes the document type id as its subject. InitializeMetadata adds that action to the inherited
' _actions list. CanHandle accepts the accessor only when the previous result has the document
' type id. Execute then calls CountItems on that result's object, wraps the value as a
' PhotoshopCountItemsType result, stores it on the accessor, sets resolved and returns it.
Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
  Public Class CountItemsResolver : Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
      ' Nothing is passed for the attributes; the base constructor gets the document subject id
      ' and the count-items result id.
      Dim a As New action_document_countitems(Nothing)
      _actions.Add(a)
    End Sub

    Public Class action_document_countitems
      Inherits ElementResolverAction
      Public Sub New(ByVal attributes As ResolverActionAttributes)
        MyBase.New("document", attributes, PhotoshopDocumentType.Id, PhotoshopCountItemsType.Id)
      End Sub
      Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
        If accessor.prev.result.TypeId = PhotoshopDocumentType.Id Then
          Return True
        Else
          ' Exit Function returns False, the Boolean default, when the previous result is not a
          ' document.
          Exit Function
        End If
      End Function
      Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
        Dim obj = accessor.prev.result.Obj
        Dim result = obj.CountItems()
        ' Wrapping with PhotoshopCountItemsType matches the result id this resolver reports.
        accessor.result = PhotoshopCountItemsType.Result(result)
        accessor.resolved = True
        Return accessor.result
      End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
      Get
        Return "CountItems"
      End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
      Get
        Return PhotoshopDocumentType.Id
      End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
      Get
        Return PhotoshopCountItemsType.Id
      End Get
    End Property

    Public Shared ReadOnly Property Id() As String
      Get
        ' Shared, so the id can be read without an instance; TypeId returns this value.
        Return "photoshop.countitems"
      End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
      Get
        Return Id
      End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
      Get
        Return "countitems"
      End Get
    End Property

  End Class
