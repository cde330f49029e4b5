' Exposes, through a MEF export as IElementResolver, the resolver that turns a bare reference on a
' PhotoshopType subject into a value of the file-naming type. Its result type id is the subject
' type id declared by every other resolver in this document. Each of those maps that value to a
' fixed integer.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

<Export(GetType(IElementResolver))> _
Public Class PsFileNamingTypeResolver
  Inherits AbstractPhotoshopResolver

#Region "Initialize Action Metadata"

  Protected Overrides Sub InitializeMetadata()

    ' This action is created with ResolverActionAttributes.None, whereas each sibling resolver
    ' here creates its action with Default.
    Dim action_noparam As New action_noparam(ResolverActionAttributes.None)
    _actions.Add(action_noparam)

  End Sub

#End Region

#Region "Overriding of IElementResolverMetadata"

  Public Overrides ReadOnly Property Name As String
    Get
      Return "PsFileNamingType"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return PhotoshopPsFileNamingTypeType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds As String
    Get
      Return PhotoshopType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id As String
    Get
      Return "photoshop.psfilenamingtype"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "psfilenamingtype"
    End Get
  End Property

#End Region

#Region "Action: noparam"

  Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      ' The subject and result ids passed here repeat SubjectTypeIds and ResultTypeIds above, so
      ' change them together.
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsFileNamingTypeType.Id)
    End Sub

    Public Overrides Overloads Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean

      ' Any accessor carrying parameters is declined; only the zero-parameter form is accepted.
      If accessor.Has0Params Then Return True

      Return False
    End Function

    Public Overrides Overloads Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' The Result holds only this type id and no value. It is stored on the accessor and flagged
      ' resolved before the same object is returned.
      Dim actionResult As New Result
      actionResult.TypeId = PhotoshopPsFileNamingTypeType.Id
      accessor.result = actionResult
      accessor.resolved = True

      Return accessor.result

    End Function
  End Class

#End Region

End Class
