' Gives the host one result type, a fixed id and name, and a factory that tags wrapped objects
' with that id for resolver lookup.
Imports cyrevan.script.photoshop.resolvers
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Namespace Global.cyrevan.script.photoshop
  <Export(GetType(IResultType))>
  Public Class PhotoshopEPSOpenOptionsType
    Inherits AbstractPhotoshopResultType

    Public Overrides ReadOnly Property TypeId As String
      Get
        Return Id
      End Get
    End Property

    Public Overrides ReadOnly Property IsReferenceType As Boolean
      Get
        Return True
      End Get
    End Property

    ''' <summary>
    ''' A resolver takes results of this type only when this exact text, case included, appears
    ''' among its comma-separated SubjectTypeIds.
    ''' </summary>
    Public Shared ReadOnly Property Id As String
      Get
        Return "photoshop.epsopenoptions"
      End Get
    End Property

    Public Overrides ReadOnly Property Name As String
      Get
        Return "Photoshop EPSOpenOptions"
      End Get
    End Property

    Public Overloads Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
      Return MyBase.IsTypeFor(obj)
    End Function

    ''' <summary>
    ''' Tags o with Id without testing it through IsTypeFor; the tag alone picks the resolvers for
    ''' what follows.
    ''' </summary>
    Public Shared Function Result(ByVal o As Object) As Result
      Dim r = New Result(o)
      r.TypeId = Id
      Return r
    End Function
  End Class
End Namespace
