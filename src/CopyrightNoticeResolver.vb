Imports cyrevan.script.common

<System.ComponentModel.Composition.Export(GetType(cyrevan.script.common.IElementResolver))> _
  Public Class CopyrightNoticeResolver : Inherits AbstractPhotoshopResolver
    Protected Overrides Sub InitializeMetadata()
      ' The action gets Nothing for its attributes; its base constructor receives the same subject
      ' and result ids the resolver reports below.
      Dim a As New action_documentinfo_copyrightnotice(Nothing)
      _actions.Add(a)
    End Sub

    Public Class action_documentinfo_copyrightnotice
      Inherits ElementResolverAction
      Public Sub New(ByVal attributes As ResolverActionAttributes)
        MyBase.New("documentinfo", attributes, PhotoshopDocumentInfoType.Id, StringType.Id)
      End Sub
      Public Overrides Function CanHandle(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Boolean
        If accessor.prev.result.TypeId = PhotoshopDocumentInfoType.Id Then
          Return True
        Else
          ' Exit Function leaves the Boolean at its default, so any other previous type gives
          ' False.
          Exit Function
        End If
      End Function
      Public Overrides Function Execute(ByVal resolver As common.IElementResolver, ByVal scope As common.Scope, ByVal context As common.ElementContext, ByVal accessor As common.ElementAccessor) As Object
        Dim obj = accessor.prev.result.Obj
        Dim result = obj.CopyrightNotice()
        ' The string is wrapped as a StringType result before the accessor is flagged resolved and
        ' the same value is returned.
        accessor.result = StringType.Result(result)
        accessor.resolved = True
        Return accessor.result
      End Function
    End Class

    Public Overrides ReadOnly Property Name() As String
      Get
        Return "CopyrightNotice"
      End Get
    End Property

    Public Overrides ReadOnly Property SubjectTypeIds() As String
      Get
        Return PhotoshopDocumentInfoType.Id
      End Get
    End Property

    Public Overrides ReadOnly Property ResultTypeIds As String
      Get
        Return StringType.Id
      End Get
    End Property

    Public Shared ReadOnly Property Id() As String
      Get
        ' Shared, so callers can read the id without an instance; TypeId returns this same value.
        Return "photoshop.copyrightnotice"
      End Get
    End Property
    Public Overrides ReadOnly Property TypeId() As String
      Get
        Return Id
      End Get
    End Property

    Public Overrides ReadOnly Property ImageKeys As String
      Get
        Return "copyrightnotice"
      End Get
    End Property

  End Class
