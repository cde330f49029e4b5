' Maps bitmap-conversion names to values: PsBitmapConversionTypeResolver turns a Photoshop subject
' into a typed bitmap-conversion handle, and psCustomPattern, psDiffusionDither and
' psHalfThreshold each turn that handle into a fixed integer. InitializeMetadata in each resolver
' adds one action to the inherited _actions list. CanHandle lets that action run only when the
' accessor has no parameters. Execute then sets the accessor's result and resolved flag and
' returns the result. The ids handed to each action's base constructor duplicate the resolver's
' SubjectTypeIds and ResultTypeIds, so both must be edited together.
Option Explicit On
Option Infer Off

Imports System.ComponentModel.Composition

Imports cyrevan.script.common

''' <summary>
''' Declared first in this file and exported to MEF as an IElementResolver, as are the three
''' constant resolvers that follow.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class PsBitmapConversionTypeResolver
  Inherits AbstractPhotoshopResolver


  Protected Overrides Sub InitializeMetadata()
    ' Registered with None, whereas each constant resolver below registers its action with Static.
    Dim action As New action_noparam(ResolverActionAttributes.None)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "PsBitmapConversionType"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return PhotoshopPsBitmapConversionTypeType.Id
    End Get
  End Property

  ''' <summary>
  ''' Starts from the Photoshop type, and its result type is the subject type that the three
  ''' constant resolvers declare.
  ''' </summary>
  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopType.Id
    End Get
  End Property


  ''' <summary>
  ''' The base id that each constant resolver's id extends, as in
  ''' "photoshop.psbitmapconversiontype.pscustompattern".
  ''' </summary>
  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psbitmapconversiontype"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property


  Public Overrides ReadOnly Property ImageKeys As String
    Get
      ' A key of its own, while the three constant resolvers all report "constant".
      Return "psbitmapconversiontype"
    End Get
  End Property

#End Region

  Public Class action_noparam : Inherits ElementResolverAction
    Public Sub New(attributes As ResolverActionAttributes)
      ' Subject PhotoshopType and result the bitmap-conversion type, matching SubjectTypeIds and
      ' ResultTypeIds above.
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsBitmapConversionTypeType.Id)
    End Sub

    ''' <summary>
    ''' Returns True only for a parameterless accessor; anything with arguments is declined.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Carries only a TypeId with no value, giving a handle typed for the constant resolvers
      ' whose SubjectTypeIds use this id.
      Dim result As New Result With {
          .TypeId = PhotoshopPsBitmapConversionTypeType.Id
        }
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


''' <summary>
''' The first constant resolver in this file; its subject is the bitmap-conversion type.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psCustomPatternResolver
  Inherits AbstractPhotoshopResolver


  Protected Overrides Sub InitializeMetadata()
    ' One Static action per constant resolver, added to the inherited _actions list.
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psCustomPattern"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsBitmapConversionTypeType.Id
    End Get
  End Property


  ''' <summary>
  ''' Shared and composed from the parent id plus the lowercased name, and TypeId returns this same
  ''' string.
  ''' </summary>
  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psbitmapconversiontype.pscustompattern"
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
  ''' Nested here, so this action_noparam is distinct from the others of that name in this file.
  ''' </summary>
  Public Class action_noparam : Inherits ElementResolverAction
    Public Sub New(attributes As ResolverActionAttributes)
      ' Subject and result ids must stay equal to this resolver's SubjectTypeIds and
      ' ResultTypeIds.
      MyBase.New("noparam", attributes, PhotoshopPsBitmapConversionTypeType.Id, IntegerType.Id)
    End Sub

    ''' <summary>
    ''' The only condition checked is that the accessor has no parameters.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Always 5, independent of scope and context; psDiffusionDither yields 3 and psHalfThreshold
      ' 1, so the values are distinct but not in declaration order.
      Dim result As Result = IntegerType.Result(5)
      accessor.result = result
      ' Marks the accessor resolved next to its result before returning that same object.
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


<Export(GetType(IElementResolver))>
Public Class psDiffusionDitherResolver
  Inherits AbstractPhotoshopResolver


  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psDiffusionDither"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsBitmapConversionTypeType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psbitmapconversiontype.psdiffusiondither"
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
      MyBase.New("noparam", attributes, PhotoshopPsBitmapConversionTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Always 3, between psHalfThreshold's 1 and psCustomPattern's 5.
      Dim result As Result = IntegerType.Result(3)
      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class


<Export(GetType(IElementResolver))>
Public Class psHalfThresholdResolver
  Inherits AbstractPhotoshopResolver


  Protected Overrides Sub InitializeMetadata()
    Dim action As New action_noparam(ResolverActionAttributes.Static)
    _actions.Add(action)
  End Sub




#Region " IElementResolverMetadata "

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psHalfThreshold"
    End Get
  End Property


  Public Overrides ReadOnly Property ResultTypeIds As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsBitmapConversionTypeType.Id
    End Get
  End Property


  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psbitmapconversiontype.pshalfthreshold"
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
      MyBase.New("noparam", attributes, PhotoshopPsBitmapConversionTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then
        Return True
      End If

      Return False
    End Function


    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' Always 1, the smallest of the three bitmap-conversion constants.
      Dim result As Result = IntegerType.Result(1)
      accessor.result = result
      ' As in the other actions, the accessor ends up holding the result with resolved set, and
      ' the return value is that stored result.
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class


End Class
