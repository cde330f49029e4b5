' Defines a scripting element PsSaveLogItemsType with three integer constants under it:
' psMetadata, psLogFile and psLogFileAndMetadata. PsSaveLogItemsTypeResolver takes a
' PhotoshopType.Id subject and returns a Result whose TypeId is
' PhotoshopPsSaveLogItemsTypeType.Id. Each constant resolver declares that same id as its subject
' and IntegerType.Id as its result, so they apply to what the parent produces. Every class is
' MEF-exported as an IElementResolver, adds exactly one action in InitializeMetadata, and answers
' only parameterless access.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' Exported under the IElementResolver contract so a MEF container can compose it with the other
''' resolvers.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psLogFileResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Puts this resolver's single action into the inherited _actions list. The Constant flag matches
  ''' an Execute that ignores its inputs and always gives one integer.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()

    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psLogFile"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  ''' <summary>
  ''' The subject type must be the id that PsSaveLogItemsTypeResolver's Result carries; otherwise
  ''' this constant is not linked to its parent.
  ''' </summary>
  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSaveLogItemsTypeType.Id
    End Get
  End Property

  ''' <summary>
  ''' The shared Id and the instance TypeId return the same string, so lookups by type or by
  ''' instance agree.
  ''' </summary>
  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssavelogitemstype.pslogfile"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys() As String
    Get
      Return "constant"
    End Get
  End Property

  Public Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopPsSaveLogItemsTypeType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    ''' <summary>
    ''' True only when the accessor reports zero parameters. Passing arguments makes the action
    ''' decline the access.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    ''' <summary>
    ''' The accessor receives the value and the resolved flag before the value is returned, so
    ''' callers that read either the accessor or the return value see the same result.
    ''' </summary>
    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psLogFile yields 2. Its siblings yield 1 and 3, so each of the three log-item values is
      ' distinct.
      accessor.result = cyrevan.script.common.IntegerType.Result(2)
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

<Export(GetType(IElementResolver))>
Public Class psLogFileAndMetadataResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    ' One Constant action, the same as the other log-item constants.
    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psLogFileAndMetadata"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSaveLogItemsTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssavelogitemstype.pslogfileandmetadata"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys() As String
    Get
      Return "constant"
    End Get
  End Property

  Public Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopPsSaveLogItemsTypeType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psLogFileAndMetadata yields 3, the largest of the three log-item values.
      accessor.result = cyrevan.script.common.IntegerType.Result(3)
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

<Export(GetType(IElementResolver))>
Public Class psMetadataResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    ' Registers the lone parameterless action, marked Constant.
    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psMetadata"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSaveLogItemsTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssavelogitemstype.psmetadata"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys() As String
    Get
      Return "constant"
    End Get
  End Property

  Public Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopPsSaveLogItemsTypeType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psMetadata yields 1, the smallest of the three log-item values.
      accessor.result = cyrevan.script.common.IntegerType.Result(1)
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

<Export(GetType(IElementResolver))>
Public Class PsSaveLogItemsTypeResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    ' The parent type's action uses NoAttributes instead of Constant, because it produces a new
    ' Result object rather than a fixed number.
    Dim action_noparam = New action_noparam(ResolverActionAttributes.NoAttributes)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "PsSaveLogItemsType"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      ' This result id is what the three constant resolvers above take as their subject, which is
      ' what links the parent to its members.
      Return PhotoshopPsSaveLogItemsTypeType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssavelogitemstype"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys() As String
    Get
      ' Image key is the type's own name, while its members all use constant.
      Return "pssavelogitemstype"
    End Get
  End Property

  Public Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' Argument order in the base call is name, attributes, subject id, result id. Here the
      ' subject is the PhotoshopType.Id and the result is the log-items type id.
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsSaveLogItemsTypeType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Builds an empty Result tagged only with the log-items type id. Nothing else is set, so the
      ' type id alone determines which member resolvers apply next.
      Dim result = New Result
      result.TypeId = PhotoshopPsSaveLogItemsTypeType.Id

      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class
