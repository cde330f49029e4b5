' Exposes a parameterless scripted call that creates a new Photoshop PathPointInfo COM object and
' wraps it as a script result. The class is exported through MEF as an IElementResolver.
' InitializeMetadata registers its single action. CanHandle admits only zero-parameter calls.
' Execute creates the object by ProgID and falls back to Result.Null when creation fails or
' parameters are present.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

''' <summary>
''' resolve <pathpointinfo> method of photoshop to PSPathPointInfo 
''' </summary>
''' <remarks></remarks>
<Export(GetType(IElementResolver))> _
Public Class PathPointInfoResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' The action gets the same FileSystemCall and Method flags that the constructor stores in
    ' m_attributes, joined with a bitwise Or.
    Dim action_params As New action_params(ResolverActionAttributes.FileSystemCall Or ResolverActionAttributes.Method)
    _actions.Add(action_params)
  End Sub

  Public Sub New()
    ' Holds the same two flags as the action built in InitializeMetadata.
    m_attributes = ResolverActionAttributes.FileSystemCall Or ResolverActionAttributes.Method
  End Sub

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pathpointinfo"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property Name As String
    Get
      Return "PathPointInfo"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return PhotoshopPathPointInfoType.Id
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
      ' The subject and result ids passed here are the PhotoshopType and PathPointInfo ids that
      ' SubjectTypeIds and ResultTypeIds report.
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPathPointInfoType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' Only a call with no parameters is accepted, the one count that Execute builds an
      ' object for.
      Return accessor.Has0Params
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object
      ' The count is checked again here, so a call that carries parameters creates nothing and
      ' falls through to the Null branch, unless the accessor was already resolved.
      If (accessor.Has0Params) Then
        Dim info As Object = Nothing
        Try
          ' This is a late-bound COM creation by ProgID. If creation or the wrap throws, the empty
          ' Catch swallows it and resolved is not set here, so the next block stores Result.Null.
          info = CreateObject("Photoshop.PathPointInfo")
          accessor.result = PhotoshopPathPointInfoType.Result(info)
          accessor.resolved = True
        Catch
        End Try
      End If

      ' This ensures the accessor always ends up resolved: a failed create gives Result.Null
      ' instead of an exception.
      If Not (accessor.resolved) Then
        accessor.result = Result.Null
        accessor.resolved = True
      End If

      Return accessor.result
    End Function

  End Class


End Class
