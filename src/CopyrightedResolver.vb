Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
  Public Class CopyrightedResolver : Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
      ' Nothing is passed as the attributes, so no ResolverActionAttributes are set for this
      ' action.
      Dim a As New action_documentinfo_copyrighted(Nothing)
      _actions.Add(a)
    End Sub

    Public Class action_documentinfo_copyrighted
      Inherits ElementResolverAction
      Public Sub New(ByVal attributes As ResolverActionAttributes)
        MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, PhotoshopPsCopyrightedTypeType.Id)
      End Sub
      Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
        If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
          Return True
        Else
          ' Reaching Exit Function returns the Boolean default False, rejecting every other
          ' previous result type.
          Exit Function
        End If
      End Function
      Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
        Dim obj = accessor.prev.result.Obj
        Dim result = obj.Copyrighted()
        ' The wrapper type here matches the result id given to the base constructor and reported
        ' by ResultTypeIds.
        accessor.result = PhotoshopPsCopyrightedTypeType.Result(result)
        accessor.resolved = True
        Return accessor.result
      End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
      Get
        Return "Copyrighted"
      End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
      Get
        Return PhotoshopDocumentInfoType.Id
      End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
      Get
        Return PhotoshopPsCopyrightedTypeType.Id
      End Get
    End Property

    Public Shared ReadOnly Property Id() As String
      Get
        ' Shared copy of the id, so it is available without an instance; TypeId returns it.
        Return "photoshop.copyrighted"
      End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
      Get
        Return Id
      End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
      Get
        Return "copyrighted"
      End Get
    End Property

  End Class
