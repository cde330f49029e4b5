' Supplies five integer constants whose subject is PhotoshopPsGallerySecurityTextRotateTypeType,
' plus PsGallerySecurityTextRotateTypeResolver, which takes PhotoshopType as subject and yields
' that rotate type id. The constants name as their subject exactly the type the type resolver
' returns, so its output carries the id they take. Each class is exported to MEF as an
' IElementResolver and adds one nested action_noparam. That action accepts only parameterless
' accessors, writes its result into the accessor, marks it resolved and returns it. The constants
' yield psZero 1, psClockwise45 2, psClockwise90 3, psCounterClockwise45 4 and
' psCounterClockwise90 5, while the type resolver yields a Result holding only a type id.
Imports System.ComponentModel.Composition
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

''' <summary>
''' Holds no fields of its own, and Execute reads nothing but its accessor, so repeated lookups give
''' the same value.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psClockwise45Resolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' Each of the five value resolvers here passes Constant, and only
    ' PsGallerySecurityTextRotateTypeResolver passes None.
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psClockwise45"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTextRotateTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' Built from the subject path photoshop.psgallerysecuritytextrotatetype, a dot and the
      ' lower-cased Name, giving psclockwise45 as the last segment.
      Return "photoshop.psgallerysecuritytextrotatetype.psclockwise45"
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

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      ' Subject first, result second: rotate type in, integer out, matching the SubjectTypeIds and
      ' ResultTypeIds overrides.
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextRotateTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' True only for a parameterless accessor; with arguments, the resolver offers no action.
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psClockwise45 yields 2, one above psZero. The five values here run from 1 to 5 without
      ' gaps or repeats.
      Dim res As Result = IntegerType.Result(2)

      accessor.result() = res
      ' The resolved flag is set after the result is stored, so the accessor is marked resolved
      ' only once it holds a value.
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

''' <summary>
''' Same shape as psClockwise45Resolver; only Name, Id and the returned integer differ.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psClockwise90Resolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' Adding to _actions is the only registration step shown, and the local action is not kept
    ' anywhere else.
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psClockwise90"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTextRotateTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psgallerysecuritytextrotatetype.psclockwise90"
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

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextRotateTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' Has0Params decides alone; the scope, context and resolver arguments are passed in but not
      ' consulted.
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psClockwise90 yields 3.
      Dim res As Result = IntegerType.Result(3)

      accessor.result() = res
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

''' <summary>
''' Class order has no effect on registration, since MEF finds each export by its attribute, and the
''' values are not in class order either.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psCounterClockwise45Resolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psCounterClockwise45"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTextRotateTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psgallerysecuritytextrotatetype.pscounterclockwise45"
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

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      ' Uses the same subject and result ids as the other rotate constants, so all five share one
      ' action signature.
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextRotateTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psCounterClockwise45 yields 4, which is also the value of psUpperRight and psCopyright.
      Dim res As Result = IntegerType.Result(4)

      accessor.result() = res
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psCounterClockwise90Resolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psCounterClockwise90"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTextRotateTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psgallerysecuritytextrotatetype.pscounterclockwise90"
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

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextRotateTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psCounterClockwise90 yields 5, the highest rotate value.
      Dim res As Result = IntegerType.Result(5)

      accessor.result() = res
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

''' <summary>
''' Unlike the value resolvers, this one takes PhotoshopType as subject and returns the rotate type
''' id that all five constants name as their subject, linking the Photoshop type to them.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsGallerySecurityTextRotateTypeResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' Passes None rather than Constant, because the result is a type marker without a number.
    Dim action = New action_noparam(ResolverActionAttributes.None)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "PsGallerySecurityTextRotateType"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTextRotateTypeType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' Id is the bare type path, which each of the five constants extends with a dot and its own
      ' lower-cased name.
      Return "photoshop.psgallerysecuritytextrotatetype"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys() As String
    Get
      ' ImageKeys is the lower-cased type name here, instead of the constant key the value
      ' resolvers share.
      Return "psgallerysecuritytextrotatetype"
    End Get
  End Property

  Public Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      ' Subject and result are the reverse of the constants' pairing: PhotoshopType in, rotate
      ' type out.
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsGallerySecurityTextRotateTypeType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' A new Result with only TypeId set holds no integer; its type id is what the constants
      ' accept as subject.
      Dim res As New Result
      res.TypeId = PhotoshopPsGallerySecurityTextRotateTypeType.Id

      accessor.result = res
      ' Written without the parentheses the value actions use; for parameterless properties, both
      ' forms set the same property.
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class
End Class

''' <summary>
''' psZero is declared after the type resolver, yet its value is the lowest of the five.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psZeroResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psZero"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTextRotateTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' Id ends in pszero, the lower-cased Name, under the same rotate type path as the other
      ' constants.
      Return "photoshop.psgallerysecuritytextrotatetype.pszero"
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

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextRotateTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psZero yields 1, not 0, so code comparing against it should take the resolver's value
      ' rather than the number in its name.
      Dim res As Result = IntegerType.Result(1)

      accessor.result() = res
      accessor.resolved() = True

      ' Returns what was just stored on the accessor, so the return value and accessor.result
      ' agree.
      Return accessor.result
    End Function

  End Class
End Class
