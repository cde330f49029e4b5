' Defines a scripting element PsSaveOptions and three integer constants under it: psSaveChanges,
' psDoNotSaveChanges and psPromptToSaveChanges. PsSaveOptionsResolver maps a PhotoshopType.Id
' subject to a new Result tagged PhotoshopPsSaveOptionsType.Id. The three constant resolvers take
' that id as their subject and return fixed integers. All four classes are exported through MEF as
' IElementResolver, each adds one parameterless action to the inherited _actions list, and they
' hold no shared or mutable state.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' MEF Export under IElementResolver makes this resolver available to anything importing that
''' contract.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psDoNotSaveChangesResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Its only action is flagged Constant, since Execute returns the same integer on every call.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()

    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psDoNotSaveChanges"
    End Get
  End Property

  ''' <summary>
  ''' Result and subject ids here repeat the pair passed to action_noparam's base constructor. Keep
  ''' them identical when editing either one.
  ''' </summary>
  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSaveOptionsType.Id
    End Get
  End Property

  ''' <summary>
  ''' TypeId below returns this shared Id, so both give the same string.
  ''' </summary>
  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssaveoptions.psdonotsavechanges"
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
      MyBase.New("noparam", attributes, PhotoshopPsSaveOptionsType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    ''' <summary>
    ''' Any access with one or more parameters fails this check, so the resolver only covers the
    ''' bare, argument-free form.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    ''' <summary>
    ''' The value is written to accessor.result, resolved is set to True, and the same object is
    ''' returned; these three steps belong together.
    ''' </summary>
    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psDoNotSaveChanges yields 2. The other save options yield 1 and 3, so the three stay
      ' distinct.
      accessor.result = cyrevan.script.common.IntegerType.Result(2)
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

<Export(GetType(IElementResolver))>
Public Class psSaveChangesResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    ' Single Constant action, as in the other save-option constants.
    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psSaveChanges"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSaveOptionsType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssaveoptions.pssavechanges"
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
      MyBase.New("noparam", attributes, PhotoshopPsSaveOptionsType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psSaveChanges yields 1, the lowest of the three save-option values.
      accessor.result = cyrevan.script.common.IntegerType.Result(1)
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

<Export(GetType(IElementResolver))>
Public Class psPromptToSaveChangesResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    ' Registers the one parameterless action, marked Constant because its value never changes.
    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psPromptToSaveChanges"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSaveOptionsType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssaveoptions.psprompttosavechanges"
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
      MyBase.New("noparam", attributes, PhotoshopPsSaveOptionsType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psPromptToSaveChanges yields 3, the highest of the three save-option values.
      accessor.result = cyrevan.script.common.IntegerType.Result(3)
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

<Export(GetType(IElementResolver))>
Public Class PsSaveOptionsResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    ' The type resolver marks its action NoAttributes; its Execute creates a new Result each time
    ' rather than handing back a fixed number.
    Dim action_noparam = New action_noparam(ResolverActionAttributes.NoAttributes)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "PsSaveOptions"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      ' The save-options type id produced here is the subject type of the three constant resolvers
      ' above. Renaming it on one side only breaks that chain.
      Return PhotoshopPsSaveOptionsType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssaveoptions"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys() As String
    Get
      ' Image key is the type's own name; its members all use constant instead.
      Return "pssaveoptions"
    End Get
  End Property

  Public Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' Base constructor arguments are name, attributes, subject id and result id, matching
      ' SubjectTypeIds and ResultTypeIds of the enclosing class.
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsSaveOptionsType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' A new Result with only its TypeId set. It holds no value, so the type id alone is what the
      ' following member lookup depends on.
      Dim result = New Result
      result.TypeId = PhotoshopPsSaveOptionsType.Id

      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class
