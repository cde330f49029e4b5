' Supplies seven integer constants whose subject is PhotoshopPsGallerySecurityTypeType, plus
' PsGallerySecurityTypeResolver, which takes PhotoshopType as subject and returns a Result holding
' only that security type id. Each class is exported to MEF as an IElementResolver and adds one
' nested action_noparam. That action refuses accessors with parameters; otherwise Execute stores
' its result in the accessor, sets resolved and returns the stored value. The classes are ordered
' by name, not by value: psNoSecurity 1, psCustomSecurityText 2, psFilename 3, psCopyright 4,
' psCaption 5, psCredit 6 and psTitle 7. No value repeats within the type, but several match
' constants of the rotate and position types, so an integer alone does not identify its source.
Imports System.ComponentModel.Composition
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

''' <summary>
''' psCaption keeps no fields, and its Execute builds its IntegerType result from the literal alone
''' on each call.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psCaptionResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' One action per resolver: InitializeMetadata adds only this Constant action to the inherited
    ' _actions list.
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psCaption"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      ' The declared result is the integer type, not the security type itself.
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      ' This security type id is exactly what PsGallerySecurityTypeResolver declares as its
      ' ResultTypeIds, tying all seven constants to that resolver's output.
      Return PhotoshopPsGallerySecurityTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psgallerysecuritytype.pscaption"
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
      ' The third and fourth arguments mirror SubjectTypeIds and ResultTypeIds, so keep them in
      ' step when changing either.
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' Any parameter count other than zero returns False.
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psCaption yields 5. Classes are ordered by name, so psCaption at 5 comes before
      ' psCopyright at 4.
      Dim res As Result = IntegerType.Result(5)

      accessor.result() = res
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

''' <summary>
''' Differs from psCaptionResolver only in Name, Id and the returned integer.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psCopyrightResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psCopyright"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' Subject path photoshop.psgallerysecuritytype, a dot, then the lower-cased Name:
      ' pscopyright.
      Return "photoshop.psgallerysecuritytype.pscopyright"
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
      ' Same subject and result pair as psCaption's action, so every security constant declares an
      ' identical action signature.
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psCopyright yields 4. No other security constant returns 4, though rotate and position
      ' constants do.
      Dim res As Result = IntegerType.Result(4)

      accessor.result() = res
      ' The accessor is both input and output: Execute writes its answer there as well as
      ' returning it.
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

''' <summary>
''' InitializeMetadata is protected, so it can be called only from within the class hierarchy, not
''' by users of this resolver.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psCreditResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psCredit"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psgallerysecuritytype.pscredit"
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
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psCredit yields 6, second only to psTitle's 7.
      Dim res As Result = IntegerType.Result(6)

      accessor.result() = res
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psCustomSecurityTextResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' Constant marks a fixed-value action, and every value resolver in this group passes the same
    ' flag.
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psCustomSecurityText"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psgallerysecuritytype.pscustomsecuritytext"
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
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' The scope, context and resolver arguments go unused; Has0Params alone decides.
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psCustomSecurityText yields 2, between psNoSecurity at 1 and psFilename at 3.
      Dim res As Result = IntegerType.Result(2)

      accessor.result() = res
      ' The flag is set only after the result is in place.
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psFilenameResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' The action is a local handed straight to _actions, and the resolver keeps no other reference
    ' to it.
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psFilename"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      ' Names the security type as subject, like the other six constants.
      Return PhotoshopPsGallerySecurityTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psgallerysecuritytype.psfilename"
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
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psFilename yields 3.
      Dim res As Result = IntegerType.Result(3)

      accessor.result() = res
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

''' <summary>
''' The type-level resolver for this group takes PhotoshopType as subject and the security type as
''' result, so its output carries the id that the seven constants take as subject.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class PsGallerySecurityTypeResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' Passes None, unlike the seven value resolvers, because its result is a type marker with no
    ' fixed number.
    Dim action = New action_noparam(ResolverActionAttributes.None)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "PsGallerySecurityType"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      ' The result type here is the security type id itself, the same id the constants name as
      ' their subject.
      Return PhotoshopPsGallerySecurityTypeType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' Bare type path; each constant's Id appends a dot and its lower-cased Name to it, for
      ' example photoshop.psgallerysecuritytype.pstitle.
      Return "photoshop.psgallerysecuritytype"
    End Get
  End Property

  Public Overrides ReadOnly Property TypeId() As String
    Get
      Return Id
    End Get
  End Property

  Public Overrides ReadOnly Property ImageKeys() As String
    Get
      ' Uses a type-specific image key, where every constant here returns constant.
      Return "psgallerysecuritytype"
    End Get
  End Property

  Public Class action_noparam
    Inherits ElementResolverAction

    Public Sub New(ByVal attributes As ResolverActionAttributes)
      ' PhotoshopType in, security type out, the reverse of the constants' subject and result
      ' order.
      MyBase.New("noparam", attributes, PhotoshopType.Id, PhotoshopPsGallerySecurityTypeType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' Also parameterless only, so an accessor with arguments is refused just as it is for the
      ' constants.
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' A new Result with only TypeId set carries no integer value, just the security type id.
      Dim res As New Result
      res.TypeId = PhotoshopPsGallerySecurityTypeType.Id

      accessor.result = res
      ' These unparenthesised property assignments match the parenthesised ones in the value
      ' actions.
      accessor.resolved = True

      Return accessor.result
    End Function

  End Class
End Class

''' <summary>
''' psNoSecurity comes after the type resolver in the file, but MEF finds each export independently,
''' so position has no effect.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psNoSecurityResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' As elsewhere, there is one Constant action per value resolver.
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psNoSecurity"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' Id: photoshop.psgallerysecuritytype followed by psnosecurity.
      Return "photoshop.psgallerysecuritytype.psnosecurity"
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
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' Only a parameterless accessor is accepted.
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psNoSecurity yields 1, the lowest security value, and no constant of this type yields 0.
      Dim res As Result = IntegerType.Result(1)

      accessor.result() = res
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

''' <summary>
''' psTitle is the last class and carries the largest value.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psTitleResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psTitle"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' Id ends in pstitle under photoshop.psgallerysecuritytype.
      Return "photoshop.psgallerysecuritytype.pstitle"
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
      ' Subject is the security type and result is the integer, in that order.
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' With arguments the check fails, and this is the resolver's only action.
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psTitle yields 7, the top of this type's range.
      Dim res As Result = IntegerType.Result(7)

      accessor.result() = res
      accessor.resolved() = True

      ' The caller receives the same value now held by accessor.result.
      Return accessor.result
    End Function

  End Class
End Class
