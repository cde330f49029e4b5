' Declares the photoshop.pointdef result type together with PointDef, a mutable pair of Double
' coordinates. The result type does not test for PointDef itself; its IsTypeFor defers to the base
' class.
Imports cyrevan.script.photoshop.resolvers
Imports System.ComponentModel.Composition
Imports cyrevan.script.common

Namespace Global.cyrevan.script.photoshop

    <Export(GetType(IResultType))> _
Public Class PointDefType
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
                Return "photoshop.pointdef"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Photoshop PointDef"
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

    Public Class PointDef
        ''' <summary>
        ''' Public fields with no range checks.
        ''' </summary>
        Public x As Double
        Public y As Double

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each argument goes through CDbl, so New PointDef("3", 4.5) gives x = 3 and y = 4.5,
        ''' Nothing becomes 0, and a value CDbl cannot convert throws InvalidCastException.
        ''' </summary>
        Public Sub New(ByVal a As Object, ByVal b As Object)
            x = CDbl(a)
            y = CDbl(b)
        End Sub

        ''' <summary>
        ''' A subclass that does not override Clone gets back a plain PointDef rather than its own
        ''' type.
        ''' </summary>
        Public Overridable Function Clone() As PointDef
            Dim o As New PointDef
            o.x = x
            o.y = y
            Return o
        End Function
    End Class

End Namespace
