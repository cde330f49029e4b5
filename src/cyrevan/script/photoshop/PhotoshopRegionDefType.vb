' Declares the photoshop.regiondef result type for RegionDef values. Unlike the other result types
' shown, it is tied to a concrete class: Result asserts its argument is a RegionDef, and IsTypeFor
' accepts exactly RegionDef instances.
Imports cyrevan.script.photoshop.resolvers
Imports System.ComponentModel.Composition
Imports cyrevan.script.common
Imports cyrevan.utils

Namespace Global.cyrevan.script.photoshop

    <Export(GetType(IResultType))> _
Public Class PhotoshopRegionDefType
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
                Return "photoshop.regiondef"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop RegionDef"
            End Get
        End Property

        Public Shadows Shared Function Result(ByVal o As Object) As Result
            ' Debug.Assert is compiled only into debug builds, so release builds wrap a
            ' non-RegionDef object without complaint.
            Debug.Assert(TypeOf o Is RegionDef)
            Dim r As New Result(o)
            r.TypeId = Id
            Return r
        End Function

        Public Overrides Function IsTypeFor(ByVal obj As Object) As Boolean
            ' Subclasses of RegionDef also match, while Nothing gives False.
            Return TypeOf obj Is RegionDef
        End Function

    End Class


End Namespace
