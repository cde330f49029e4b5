Option Explicit On
Option Infer Off

Imports System.ComponentModel.Composition

Imports cyrevan.script.common

''' <summary>
''' Constant psNoAntialias, value 1. This group's values are 1, 2, 4 and 5, and they do not follow
''' file order: psSmooth is 5 and psStrong is 4. Check values by name, not position.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psNoAntialiasResolver
  Inherits AbstractPhotoshopResolver


  ''' <summary>
  ''' Adds the one action this resolver defines, created with the Static attribute. It is the only
  ''' entry this class puts in _actions, so psNoAntialias is answered by action_noparam or not at
  ''' all.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    ' Static, like the other constants in this group.
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  ''' <summary>
  ''' Name is the mixed-case form used in scripts. The shared Id repeats it in lower case after the
  ''' photoshop.psantialias prefix, so renaming the constant means changing both strings together.
  ''' </summary>
  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psNoAntialias"
    End Get
  End Property


  ''' <summary>
  ''' IntegerType.Id is also the result id that action_noparam passes to its base constructor, so
  ''' the metadata and the action agree that the value is an integer.
  ''' </summary>
  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      ' Every constant here uses PhotoshopPsAntiAliasType.Id as its subject. Its action
      ' constructor passes the same id, and the two must match.
      Return PhotoshopPsAntiAliasType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      ' Member ids all start with photoshop.psantialias and end with the lower-cased Name.
      Return "photoshop.psantialias.psnoantialias"
    End Get
  End Property

  ''' <summary>
  ''' TypeId forwards to the shared Id, so the instance and the class report the same string and
  ''' cannot drift apart.
  ''' </summary>
  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property


  ''' <summary>
  ''' All four resolvers in this group return "constant" here.
  ''' </summary>
  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "constant"
    End Get
  End Property

#End Region

  ''' <summary>
  ''' Each resolver declares its own nested action_noparam. The four copies differ only in the
  ''' integer that Execute hands to IntegerType.Result, so a change to one, such as the name
  ''' "noparam", must be repeated in the others.
  ''' </summary>
  Public Class action_noparam : Inherits ElementResolverAction
    Public Sub New(attributes As ResolverActionAttributes)
      ' The subject is the anti-alias type and the result is an integer, matching the metadata
      ' above.
      MyBase.New("noparam", attributes, PhotoshopPsAntiAliasType.Id, IntegerType.Id)
    End Sub

    ''' <summary>
    ''' Only the zero-parameter form is handled. A call with arguments returns False.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      ' Has0Params alone decides the answer. For example, a bare psNoAntialias is accepted, while
      ' psNoAntialias(3) fails the test and falls through to the final False.
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Every call returns 1. Scope, context and resolver are never read.
      Dim result As Result = IntegerType.Result(1)
      ' The result is stored on the accessor before resolved is set, and the method returns
      ' accessor.result rather than the local. The caller and the accessor therefore hold the same
      ' Result object.
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


''' <summary>
''' Constant psSharp, value 2.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psSharpResolver
  Inherits AbstractPhotoshopResolver


  ''' <summary>
  ''' Same registration as psNoAntialias: one static, zero-parameter action, here yielding 2.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psSharp"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  ''' <summary>
  ''' Must equal the subject id given in action_noparam's constructor, as in the other constants of
  ''' this group.
  ''' </summary>
  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsAntiAliasType.Id
    End Get
  End Property


  ''' <summary>
  ''' Built from the shared prefix plus Name in lower case: psSharp becomes
  ''' photoshop.psantialias.pssharp.
  ''' </summary>
  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psantialias.pssharp"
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
      MyBase.New("noparam", attributes, PhotoshopPsAntiAliasType.Id, IntegerType.Id)
    End Sub

    ''' <summary>
    ''' Accepts only the bare form; any call with arguments is refused with False.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Every call returns 2, whatever the scope or context.
      Dim result As Result = IntegerType.Result(2)
      ' The result is set before resolved is marked, and the method returns the copy held by the
      ' accessor.
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


''' <summary>
''' Constant psSmooth, value 5, the highest in this group.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psSmoothResolver
  Inherits AbstractPhotoshopResolver


  ''' <summary>
  ''' Registers the single static action that yields 5.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psSmooth"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      ' Shares PhotoshopPsAntiAliasType.Id with the action constructor below; the two strings must
      ' stay equal.
      Return PhotoshopPsAntiAliasType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      ' Lower-cased Name under the shared prefix: psSmooth becomes photoshop.psantialias.pssmooth.
      Return "photoshop.psantialias.pssmooth"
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
      MyBase.New("noparam", attributes, PhotoshopPsAntiAliasType.Id, IntegerType.Id)
    End Sub

    ''' <summary>
    ''' A psSmooth written with any arguments fails this test and gets False.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Every call returns 5, whatever the scope or context.
      Dim result As Result = IntegerType.Result(5)
      ' The accessor keeps the Result, and resolved marks it as answered. The value returned is
      ' that same stored object.
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


''' <summary>
''' Constant psStrong, value 4.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psStrongResolver
  Inherits AbstractPhotoshopResolver


  ''' <summary>
  ''' Registers the single static action that yields 4.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psStrong"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      ' Matches the subject id passed in this class's action constructor.
      Return PhotoshopPsAntiAliasType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      ' Lower-cased Name under the shared prefix: psStrong becomes photoshop.psantialias.psstrong.
      Return "photoshop.psantialias.psstrong"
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
      MyBase.New("noparam", attributes, PhotoshopPsAntiAliasType.Id, IntegerType.Id)
    End Sub

    ''' <summary>
    ''' As in the other constants, only the zero-parameter form is handled.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Every call returns 4, whatever the scope or context.
      Dim result As Result = IntegerType.Result(4)
      ' The result is set on the accessor before resolved is marked, and the stored value is what
      ' the method returns.
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class
