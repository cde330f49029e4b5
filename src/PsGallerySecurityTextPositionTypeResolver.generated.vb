' Supplies two named integer constants, psUpperLeft and psUpperRight, both taking
' PhotoshopPsGallerySecurityTextPositionTypeType as subject. Each class is exported through MEF as
' an IElementResolver. Its InitializeMetadata adds one nested action_noparam to the inherited
' _actions list. That action accepts only accessors with no parameters. Execute then stores a
' fixed IntegerType result in the accessor, sets its resolved flag and returns the stored result.
Imports System.ComponentModel.Composition
Imports cyrevan.script
Imports cyrevan.script.common
Imports cyrevan.script.photoshop

''' <summary>
''' The Export attribute lets a MEF catalog find this class under the IElementResolver contract.
''' </summary>
<Export(GetType(IElementResolver))> _
Public Class psUpperLeftResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    ' Every value resolver in this document passes Constant, while the two type resolvers pass
    ' None.
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psUpperLeft"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTextPositionTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      ' Id is the subject type's dotted path followed by the lower-cased Name:
      ' photoshop.psgallerysecuritytextpositiontype plus psupperleft.
      Return "photoshop.psgallerysecuritytextpositiontype.psupperleft"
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
      ' The third and fourth arguments repeat this resolver's SubjectTypeIds and ResultTypeIds, so
      ' the action and its owner declare the same types.
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextPositionTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      ' An accessor with one or more parameters gets False, and InitializeMetadata adds no other
      ' action, so a call with arguments finds no handler in this resolver.
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psUpperLeft yields the integer 2.
      Dim res As Result = IntegerType.Result(2)

      accessor.result() = res
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class

<Export(GetType(IElementResolver))> _
Public Class psUpperRightResolver
  Inherits AbstractPhotoshopResolver

  Protected Overrides Sub InitializeMetadata()
    Dim action = New action_noparam(ResolverActionAttributes.Constant)

    _actions.Add(action)

  End Sub


  Public Overrides ReadOnly Property Name() As String
    Get
      Return "psUpperRight"
    End Get
  End Property

  Public Overrides ReadOnly Property ResultTypeIds() As String
    Get
      Return IntegerType.Id
    End Get
  End Property

  Public Overrides ReadOnly Property SubjectTypeIds() As String
    Get
      Return PhotoshopPsGallerySecurityTextPositionTypeType.Id
    End Get
  End Property

  Public Shared ReadOnly Property Id() As String
    Get
      Return "photoshop.psgallerysecuritytextpositiontype.psupperright"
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
      MyBase.New("noparam", attributes, PhotoshopPsGallerySecurityTextPositionTypeType.Id, IntegerType.Id)
    End Sub

    Public Overrides Function CanHandle(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Boolean
      If accessor.Has0Params() Then Return True Else Return False
    End Function

    Public Overrides Function Execute(ByVal resolver As IElementResolver, ByVal scope As Scope, ByVal context As ElementContext, ByVal accessor As ElementAccessor) As Object

      ' psUpperRight yields 4, so the two position constants differ. The number 4 is also returned
      ' by psCounterClockwise45 and psCopyright, and the IntegerType result does not record which
      ' constant produced it.
      Dim res As Result = IntegerType.Result(4)

      accessor.result() = res
      accessor.resolved() = True

      Return accessor.result
    End Function

  End Class
End Class
