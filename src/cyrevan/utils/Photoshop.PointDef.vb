Imports cyrevan.script.photoshop.resolvers
Namespace Global.cyrevan.utils
  Public Class PointDef
    Public x As Double
    Public y As Double

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' CDbl converts each argument, so (1, 2.5) gives x 1.0 and y 2.5.
    ''' </summary>
    Public Sub New(ByVal a As Object, ByVal b As Object)
      x = CDbl(a)
      y = CDbl(b)
    End Sub

    Public Overridable Function Clone() As PointDef
      Dim r As New PointDef()
      r.x = x
      r.y = y
      Return r
    End Function
  End Class
End Namespace
