' Exposes a parameterless scripted call that creates a new Photoshop SubPathInfo COM object. The
' class is exported through MEF as an IElementResolver and registers one action flagged
' FileSystemCall and Method. CanHandle admits only zero-parameter calls. Execute creates the
' object by ProgID and falls back to Result.Null when creation fails or parameters are present.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' resolve <subpathinfo> method to PSSubPathInfo
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class SubPathInfoResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action_params As New action_params(ResolverActionAttributes.FileSystemCall Or ResolverActionAttributes.Method)
    _actions.Add(action_params)
  End Sub

  Public Sub New()
    ' Uses the same flag pair as the action registered in InitializeMetadata.
    m_attributes = ResolverActionAttributes.FileSystemCall Or ResolverActionAttributes.Method
  End Sub

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.subpathinfo"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property Name As String
    Get
      Return "SubPathInfo"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return PhotoshopSubPathInfoType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "method"
    End Get
  End Property

  Public Class action_params : Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopSubPathInfoType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' Only zero parameters pass here, the one count that creates a SubPathInfo.
      Return accessor.Has0Params
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      ' Checked again inside Execute, so a call that carries parameters creates nothing.
      If (accessor.Has0Params) Then
        Dim info As Object = Nothing
        Try
          ' Any exception from the COM creation or the wrap is swallowed by the empty Catch.
          info = CreateObject("Photoshop.SubPathInfo")
          accessor.result = PhotoshopSubPathInfoType.Result(info)
          accessor.resolved = True
        Catch
        End Try
      End If

      ' When nothing resolved above, the accessor gets Result.Null. Either way, resolved is True
      ' after this block.
      If Not (accessor.resolved) Then
        accessor.result = Result.Null
        accessor.resolved = True
      End If

      Return accessor.result
    End Function

  End Class


End Class
