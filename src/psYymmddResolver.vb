' Exports via MEF an IElementResolver named psYymmdd on the file-naming type. A reference without
' parameters always resolves to the constant integer 13. The subject type id matches the result
' type id of PsFileNamingTypeResolver, so this member is bound to what that resolver yields.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class psYymmddResolver
  Inherits AbstractPhotoshopResolver

#Region "Initialize Action Metadata"

  Protected Overrides Sub InitializeMetadata()

    Dim action_noparam As New action_noparam(ResolverActionAttributes.Default)
    _actions.Add(action_noparam)

  End Sub

#End Region

#Region "Overriding of IElementResolverMetadata"

  Public Overrides ReadOnly Property Name As String
    Get
      Return "psYymmdd"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopPsFileNamingTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      ' The parent id photoshop.psfilenamingtype plus the Name in lower case; TypeId returns this
      ' shared string.
      Return "photoshop.psfilenamingtype.psyymmdd"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "constant"
    End Get
  End Property

#End Region

#Region "Action: noparam"

  Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      ' These ids must stay equal to SubjectTypeIds and ResultTypeIds declared above.
      MyBase.New("noparam", attributes, PhotoshopPsFileNamingTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Overloads Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

      ' Calls with any parameters are refused.
      If accessor.Has0Params Then Return True

      Return False
    End Function

    Public Overrides Overloads Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' The constant 13 is unique among the sibling resolvers. The resolver, scope and context
      ' arguments go unused, and the accessor takes the result and is flagged resolved before the
      ' same object is returned.
      Dim actionResult As Result = IntegerType.Result(13)
      accessor.result = actionResult
      accessor.resolved = True

      Return accessor.result

    End Function
  End Class

#End Region

End Class
