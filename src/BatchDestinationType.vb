' Maps batch-destination names to values: PsBatchDestinationTypeResolver turns a Photoshop subject
' into a typed batch-destination handle, and psFolder, psNoDestination and psSaveAndClose each
' turn that handle into a fixed integer. Every resolver adds one action to _actions in
' InitializeMetadata. The action's CanHandle accepts a call only when the accessor has no
' parameters. Execute then writes the result onto the accessor, sets resolved and returns the same
' result. The type ids given to each action's base constructor mirror its resolver's
' SubjectTypeIds and ResultTypeIds, so the two must change together.
Option Explicit On
Option Infer Off

Imports System.ComponentModel.Composition

Imports cyrevan.script.common

''' <summary>
''' Exported to MEF as an IElementResolver, like the other three resolvers in this file.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psFolderResolver
  Inherits AbstractPhotoshopResolver


  ''' <summary>
  ''' A single Static action; PsBatchDestinationTypeResolver registers its own action with None
  ''' instead.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psFolder"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  ''' <summary>
  ''' The subject is the batch-destination type id, which PsBatchDestinationTypeResolver returns as
  ''' its ResultTypeIds.
  ''' </summary>
  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsBatchDestinationTypeType.Id
    End Get
  End Property


  ''' <summary>
  ''' The parent id "photoshop.psbatchdestinationtype" followed by the lowercased name; it is shared
  ''' so callers need no instance, and TypeId returns it unchanged.
  ''' </summary>
  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psbatchdestinationtype.psfolder"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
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

  ''' <summary>
  ''' Scoped inside its resolver, so the identically named action classes in this file stay
  ''' separate.
  ''' </summary>
  Public Class action_noparam : Inherits ElementResolverAction
    Public Sub New(attributes As ResolverActionAttributes)
      ' Passes the name "noparam", the caller's attributes, then the subject and result ids, which
      ' must match the enclosing resolver's metadata.
      MyBase.New("noparam", attributes, PhotoshopPsBatchDestinationTypeType.Id, IntegerType.Id)
    End Sub

    ''' <summary>
    ''' Only a parameterless access is handled; when the accessor carries arguments, this returns
    ''' False.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Always 3, though psFolder is declared first; psNoDestination yields 1 and psSaveAndClose
      ' 2, so declaration order does not follow value order.
      Dim result As Result = IntegerType.Result(3)
      accessor.result = result
      ' The accessor keeps both the result and the resolved flag, and the return value is that
      ' same stored result.
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


<Export(GetType(IElementResolver))>
Public Class psNoDestinationResolver
  Inherits AbstractPhotoshopResolver


  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psNoDestination"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsBatchDestinationTypeType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psbatchdestinationtype.psnodestination"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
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

  Public Class action_noparam : Inherits ElementResolverAction
    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopPsBatchDestinationTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Always 1, the lowest of the three batch-destination constants.
      Dim result As Result = IntegerType.Result(1)
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


<Export(GetType(IElementResolver))>
Public Class psSaveAndCloseResolver
  Inherits AbstractPhotoshopResolver


  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psSaveAndClose"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsBatchDestinationTypeType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psbatchdestinationtype.pssaveandclose"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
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

  Public Class action_noparam : Inherits ElementResolverAction
    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopPsBatchDestinationTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Always 2, between psNoDestination's 1 and psFolder's 3.
      Dim result As Result = IntegerType.Result(2)
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


''' <summary>
''' This type resolver links the Photoshop subject to the batch-destination type that the three
''' constant resolvers accept.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsBatchDestinationTypeResolver
  Inherits AbstractPhotoshopResolver


  Protected Overrides Sub InitializeMetadata()
    ' Uses None, unlike the Static attribute on the constant resolvers' actions.
    Dim action As New action_noparam(ResolverActionAttributes.None)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "PsBatchDestinationType"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return PhotoshopPsBatchDestinationTypeType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psbatchdestinationtype"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property


  ''' <summary>
  ''' Its own key "psbatchdestinationtype" rather than the "constant" key used by the value
  ''' resolvers.
  ''' </summary>
  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "psbatchdestinationtype"
    End Get
  End Property

#End Region

  Public Class action_noparam : Inherits ElementResolverAction
    Public Sub New(attributes As ResolverActionAttributes)
      ' Subject is PhotoshopType and result is the batch-destination type, reversing roles
      ' relative to the constant actions, whose subject is that batch-destination type.
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsBatchDestinationTypeType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' A Result with a TypeId but no value: a handle whose id equals the SubjectTypeIds of
      ' psFolder, psNoDestination and psSaveAndClose.
      Dim result As New Result With {
          .TypeId = PhotoshopPsBatchDestinationTypeType.Id
        }
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class
