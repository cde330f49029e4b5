Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' Exported to MEF as an IElementResolver, which is how psDiminishSelection becomes visible to
''' scripts.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psDiminishSelectionResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Fills the inherited _actions list with exactly one entry, so everything this resolver yields
  ''' comes from that action's Execute.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()

    ' One Constant action. Its type ids must mirror SubjectTypeIds and ResultTypeIds.
    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    ' As the only action added here, its CanHandle decides whether this resolver applies to a
    ' reference.
    _actions.Add(action_noparam)

  End Sub

  ''' <summary>
  ''' This is the script-facing name in mixed case; Id below carries the same word lowercased, so a
  ''' rename has to change both.
  ''' </summary>
  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psDiminishSelection"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      ' Matches the result type id passed to the action and the IntegerType.Result value that
      ' Execute produces.
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      ' The subject is the selection-type group, so this constant resolves only against a value
      ' of PhotoshopPsSelectionTypeType.
      Return PhotoshopPsSelectionTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' This is the group id "photoshop.psselectiontype" with the lowercased name appended. It
      ' must stay unique among exported resolvers.
      Return "photoshop.psselectiontype.psdiminishselection"
    End Get
  End Property

  ''' <summary>
  ''' Returns the shared Id, so the per-instance and per-type identifiers cannot drift apart.
  ''' </summary>
  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property

  ''' <summary>
  ''' All four resolvers in this file report the same key, "constant".
  ''' </summary>
  Public Overrides ReadOnly Property ImageKeys() As String
    Get
      Return "constant"
    End Get
  End Property

  ''' <summary>
  ''' Nesting lets each resolver declare its own action_noparam without a name clash; the four
  ''' copies differ only in the integer that Execute stores.
  ''' </summary>
  Public Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      ' The arguments are, in order: action name, attributes, subject type id, result type id.
      MyBase.New("noparam", attributes, PhotoshopPsSelectionTypeType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    ''' <summary>
    ''' Accepts only a parameterless reference. With arguments, the action does not apply.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' For example, a bare psDiminishSelection is accepted. psDiminishSelection(1) carries a
      ' parameter, so Has0Params is false and the method falls through to False.
      If accessor.Has0Params Then Return True
      Return False
    End Function

    ''' <summary>
    ''' Writes the result and the resolved flag to the accessor, then returns the same object that
    ''' was stored.
    ''' </summary>
    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Handed to the application unchanged. Codes in this group are psReplaceSelection 1,
      ' psExtendSelection 2, psDiminishSelection 3 and psIntersectSelection 4.
      accessor.result = cyrevan.script.common.IntegerType.Result(3)
      ' The flag is set only after result is assigned, so anything that sees resolved as True also
      ' finds the new result in place.
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' Same layout as psDiminishSelectionResolver; only Name, Id and the code in Execute differ.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psExtendSelectionResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psExtendSelection"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSelectionTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' Built like the other ids: the group prefix "photoshop.psselectiontype", a dot, then the
      ' lowercased Name "psextendselection".
      Return "photoshop.psselectiontype.psextendselection"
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
      ' Subject and result ids here must equal SubjectTypeIds and ResultTypeIds above, as in the
      ' first resolver.
      MyBase.New("noparam", attributes, PhotoshopPsSelectionTypeType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Same rule as the other resolvers: only a parameterless reference is handled.
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psExtendSelection resolves to 2.
      accessor.result = cyrevan.script.common.IntegerType.Result(2)
      ' Same order as the first resolver: the result is stored first, then the resolved flag.
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' This is the third member of the group, again with one Constant action whose Execute stores a
''' fixed integer.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psIntersectSelectionResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psIntersectSelection"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      ' Same subject type as the rest of the group, so all four constants resolve against a
      ' PhotoshopPsSelectionTypeType value.
      Return PhotoshopPsSelectionTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' The group prefix plus a dot plus the lowercased "psIntersectSelection"; it must not
      ' collide with any other exported resolver id.
      Return "photoshop.psselectiontype.psintersectselection"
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
      ' Argument order as in psDiminishSelectionResolver: action name, attributes, subject id,
      ' result id. The last two equal this resolver's SubjectTypeIds and ResultTypeIds.
      MyBase.New("noparam", attributes, PhotoshopPsSelectionTypeType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psIntersectSelection resolves to 4, the highest code in this group.
      accessor.result = cyrevan.script.common.IntegerType.Result(4)
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

''' <summary>
''' This is the last member of the group; apart from Name, Id and the code 1, it is identical to the
''' three resolvers above.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psReplaceSelectionResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    ' Constant attribute, as in the others; Execute below computes nothing and stores a fixed
    ' value.
    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psReplaceSelection"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSelectionTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' The group prefix plus the lowercased "psReplaceSelection"; like the other three, it must
      ' stay unique among exported resolvers.
      Return "photoshop.psselectiontype.psreplaceselection"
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
      MyBase.New("noparam", attributes, PhotoshopPsSelectionTypeType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      ' Reached whenever the reference has any parameters, so such a reference is left to other
      ' resolvers or actions.
      Return False
    End Function

    ''' <summary>
    ''' The resolver, scope and context arguments are ignored, so the outcome depends only on the
    ''' accessor having passed CanHandle.
    ''' </summary>
    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psReplaceSelection resolves to 1, the lowest code in this group.
      accessor.result = cyrevan.script.common.IntegerType.Result(1)
      accessor.resolved = True
      ' Returns the same object stored in accessor.result rather than a second IntegerType.Result
      ' call.
      Return accessor.result
    End Function

  End Class

End Class
