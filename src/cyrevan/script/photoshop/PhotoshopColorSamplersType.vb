' Registers the photoshop.colorsamplers result type, the plural companion of
' photoshop.colorsampler. The class has no fields, and all its members return constants except
' Result, which wraps its argument, and IsTypeFor, which calls the base.
Imports cyrevan.script.photoshop.resolvers
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Namespace Global.cyrevan.script.photoshop


    <Export(GetType(IResultType))> _
Public Class PhotoshopColorSamplersType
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

    Public Shared ReadOnly Property Id As String
        Get
            Return "photoshop.colorsamplers"
        End Get
    End Property

    ''' <summary>
    ''' Display text only. The lower-case Id above, not this name, is what Result stamps.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Photoshop ColorSamplers"
        End Get
    End Property

    Public Shadows Shared Function Result(ByVal o As Object) As Result
        Dim r As New Result(o)
        r.TypeId = Id
        Return r
    End Function

    Public Overrides Function IsTypeFor(obj As Object) As Boolean

        Return MyBase.IsTypeFor(obj)
    End Function
End Class


End Namespace
