' Registers the root Photoshop result type through MEF; unlike the other classes in this namespace
' it has no IsTypeFor override, no enum or reference flag and no shared Result helper.
Imports cyrevan.script.photoshop.resolvers
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Namespace Global.cyrevan.script.photoshop
  <Export(GetType(IResultType))>
  Public Class PhotoshopType
    Inherits AbstractPhotoshopResultType

    ''' <summary>
    ''' PhotoshopType represents the root type of all other type known by the
    ''' Photoshop Wrapper.
    ''' </summary>
    Public Overrides ReadOnly Property SuperTypeId As String
      Get
        Return String.Empty
      End Get
    End Property

    Public Overrides ReadOnly Property TypeId As String
      Get
        Return Id
      End Get
    End Property

    Public Shared ReadOnly Property Id As String
      Get
        ' The other ids shown in this namespace begin with this string and a dot, such as
        ' photoshop.rgbcolor.
        Return "photoshop"
      End Get
    End Property

    Public Overrides ReadOnly Property Name As String
      Get
        Return "Photoshop"
      End Get
    End Property
  End Class
End Namespace
