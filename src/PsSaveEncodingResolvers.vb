' Defines a scripting element PsSaveEncoding and three integer constants under it: psJPEGLow,
' psJPEGMedium and psJPEGMaximum. Each class is exported through MEF as an IElementResolver and
' registers one parameterless action in InitializeMetadata. PsSaveEncodingResolver takes a
' PhotoshopType.Id subject and yields a Result tagged PhotoshopPsSaveEncodingType.Id. That id is
' the SubjectTypeIds of the three constant resolvers, so the ids link the parent's output to the
' members that turn it into an integer. The classes share no state; their only data is fixed
' strings and integers.
Imports System.ComponentModel.Composition
Imports cyrevan.script.common


''' <summary>
''' The Export attribute lets a MEF container find this class under the IElementResolver contract;
''' without it, psJPEGLow is absent from any composition that imports resolvers that way.
''' </summary>
<Export(GetType(IElementResolver))>
Public Class psJPEGLowResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Puts this resolver's only action into the inherited _actions list. It is flagged Constant
  ''' because Execute returns the same integer whatever the scope, context or resolver passed in.
  ''' </summary>
  Protected Overrides Sub InitializeMetadata()

    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psJPEGLow"
    End Get
  End Property

  ''' <summary>
  ''' ResultTypeIds and SubjectTypeIds must match the ids given to action_noparam's base constructor
  ''' (subject PhotoshopPsSaveEncodingType.Id, result IntegerType.Id), or the resolver and its
  ''' action describe different types.
  ''' </summary>
  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSaveEncodingType.Id
    End Get
  End Property

  ''' <summary>
  ''' The shared Id lets code name the type without an instance, and TypeId returns the same string
  ''' so both routes agree.
  ''' </summary>
  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssaveencoding.psjpeglow"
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
      MyBase.New("noparam", attributes, PhotoshopPsSaveEncodingType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    ''' <summary>
    ''' Accepts only an access with no parameters. Any access with arguments returns False, so this
    ''' action does not claim it.
    ''' </summary>
    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    ''' <summary>
    ''' Sets the result on the accessor, marks it resolved, and returns that same object, so the
    ''' accessor and the return value stay in step.
    ''' </summary>
    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psJPEGLow yields 2; the sibling resolvers give 4 and 6, so the three encodings stay
      ' distinct and rise from low to maximum.
      accessor.result = cyrevan.script.common.IntegerType.Result(2)
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

<Export(GetType(IElementResolver))>
Public Class psJPEGMaximumResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    ' As with psJPEGLow, the one action is marked Constant because its result never varies.
    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psJPEGMaximum"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSaveEncodingType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssaveencoding.psjpegmaximum"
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
      MyBase.New("noparam", attributes, PhotoshopPsSaveEncodingType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psJPEGMaximum yields 6, the largest of the three encoding values.
      accessor.result = cyrevan.script.common.IntegerType.Result(6)
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

<Export(GetType(IElementResolver))>
Public Class psJPEGMediumResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    Dim action_noparam = New action_noparam(ResolverActionAttributes.Constant)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psJPEGMedium"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return cyrevan.script.common.IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsSaveEncodingType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssaveencoding.psjpegmedium"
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
      MyBase.New("noparam", attributes, PhotoshopPsSaveEncodingType.Id, cyrevan.script.common.IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' psJPEGMedium yields 4, between the low value 2 and the maximum value 6.
      accessor.result = cyrevan.script.common.IntegerType.Result(4)
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class

<Export(GetType(IElementResolver))>
Public Class PsSaveEncodingResolver
  Inherits AbstractPhotoshopResolver

  Public Sub New()
  End Sub

  Protected Overrides Sub InitializeMetadata()

    ' Unlike the member resolvers, this action is registered with NoAttributes, because Execute
    ' builds a new Result object on each call rather than returning a fixed integer.
    Dim action_noparam = New action_noparam(ResolverActionAttributes.NoAttributes)
    _actions.Add(action_noparam)

  End Sub

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "PsSaveEncoding"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      ' The result type here is the subject type of the three JPEG constant resolvers. Changing it
      ' on either side breaks the link between the parent and its members.
      Return PhotoshopPsSaveEncodingType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.pssaveencoding"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property

  ''' <summary>
  ''' Uses the type's own image key, while each member resolver uses constant.
  ''' </summary>
  Public Overrides ReadOnly Property ImageKeys() As String
    Get
      Return "pssaveencoding"
    End Get
  End Property

  Public Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsSaveEncodingType.Id)
    End Sub

    Public Overrides Function CanHandle(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Boolean
      If accessor.Has0Params Then Return True
      Return False
    End Function

    Public Overrides Function Execute(resolver As IElementResolver, scope As Scope, context As ElementContext, accessor As ElementAccessor) As Object
      ' The new Result carries only its TypeId and no value. That TypeId is what the member
      ' resolvers' SubjectTypeIds match against.
      Dim result = New Result
      result.TypeId = PhotoshopPsSaveEncodingType.Id

      accessor.result = result
      accessor.resolved = True
      Return accessor.result
    End Function

  End Class

End Class
