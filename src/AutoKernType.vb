' Maps auto-kern names to values: PsAutoKernTypeResolver turns a Photoshop subject into a typed
' auto-kern handle, and psManual, psMetrics and psOptical each turn that handle into a fixed
' integer. Each resolver registers one action in InitializeMetadata. That action's CanHandle
' admits only calls whose accessor has no parameters. Its Execute then stores the result on the
' accessor, marks it resolved and returns that result. The subject and result type ids passed to
' each action repeat its resolver's SubjectTypeIds and ResultTypeIds, so the two must change
' together.
Option Explicit On
Option Infer Off

Imports System.ComponentModel.Composition

Imports cyrevan.script.common

''' <summary>
''' Exported to MEF under the IElementResolver contract, as are the other three resolvers in this
''' file.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psManualResolver
  Inherits AbstractPhotoshopResolver


  ''' <summary>
  ''' Puts the resolver's only action into the inherited _actions list; it is built with Static,
  ''' while PsAutoKernTypeResolver builds its action with None.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psManual"
    End Get
  End Property


  ''' <summary>
  ''' The result is a plain integer, and the subject is the auto-kern type id that
  ''' PsAutoKernTypeResolver reports as its result type.
  ''' </summary>
  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsAutoKernTypeType.Id
    End Get
  End Property


  ''' <summary>
  ''' Shared so the id can be read without an instance; it extends the type resolver's id
  ''' "photoshop.psautokerntype" with the lowercased name, and TypeId returns it so both always
  ''' agree.
  ''' </summary>
  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psautokerntype.psmanual"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property


  ''' <summary>
  ''' "constant" is the key shared by the three value resolvers in this file, while the type
  ''' resolver uses its own key.
  ''' </summary>
  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "constant"
    End Get
  End Property

#End Region

  ''' <summary>
  ''' Each resolver nests its own action_noparam, so the four classes of that name here never clash;
  ''' each one is reached through its enclosing class.
  ''' </summary>
  Public Class action_noparam : Inherits ElementResolverAction
    Public Sub New(attributes As ResolverActionAttributes)
      ' Passes the action name, the given attributes, then the subject and result type ids, which
      ' must match this resolver's SubjectTypeIds and ResultTypeIds.
      MyBase.New("noparam", attributes, PhotoshopPsAutoKernTypeType.Id, IntegerType.Id)
    End Sub

    ''' <summary>
    ''' Returns True only when the accessor reports zero parameters; any argument list makes this
    ''' action decline.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Always 1, whatever the scope or context; psMetrics yields 2 and psOptical 3, so the three
      ' constants stay distinct.
      Dim result As Result = IntegerType.Result(1)
      accessor.result = result
      ' The result and the resolved flag are both written onto the accessor, and the same object
      ' is handed back to the caller.
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


<Export(GetType(IElementResolver))>
Public Class psMetricsResolver
  Inherits AbstractPhotoshopResolver


  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psMetrics"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsAutoKernTypeType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psautokerntype.psmetrics"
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
      MyBase.New("noparam", attributes, PhotoshopPsAutoKernTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Always 2, between psManual's 1 and psOptical's 3.
      Dim result As Result = IntegerType.Result(2)
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


<Export(GetType(IElementResolver))>
Public Class psOpticalResolver
  Inherits AbstractPhotoshopResolver


  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psOptical"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsAutoKernTypeType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psautokerntype.psoptical"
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
      MyBase.New("noparam", attributes, PhotoshopPsAutoKernTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Always 3, the highest of the three auto-kern constants.
      Dim result As Result = IntegerType.Result(3)
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


<Export(GetType(IElementResolver))>
Public Class PsAutoKernTypeResolver
  Inherits AbstractPhotoshopResolver


  Protected Overrides Sub InitializeMetadata()
    ' Built with None rather than the Static used by the three constant resolvers.
    Dim action As New action_noparam(ResolverActionAttributes.None)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "PsAutoKernType"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return PhotoshopPsAutoKernTypeType.Id
    End Get
  End Property

  ''' <summary>
  ''' Takes the Photoshop type itself as its subject and yields the auto-kern type, which is the
  ''' subject the three constant resolvers above accept.
  ''' </summary>
  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psautokerntype"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property


  Public Overrides ReadOnly Property ImageKeys As String
    Get
      Return "psautokerntype"
    End Get
  End Property

#End Region

  Public Class action_noparam : Inherits ElementResolverAction
    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsAutoKernTypeType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Holds only a TypeId and no value: a typed handle whose id equals the SubjectTypeIds of
      ' psManual, psMetrics and psOptical.
      Dim result As New Result With {
          .TypeId = PhotoshopPsAutoKernTypeType.Id
        }
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class
