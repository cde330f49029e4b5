Imports cyrevan.script.photoshop.resolvers
Namespace Global.cyrevan.utils
  Public Class PointDef
    Public x As Double
    Public y As Double

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Each argument is converted under the invariant culture, so (1, "2.5") gives x 1.0 and
    ''' y 2.5 on every machine.
    ''' </summary>
    Public Sub New(ByVal a As Object, ByVal b As Object)
      x = Convert.ToDouble(a, CultureInfo.InvariantCulture)
      y = Convert.ToDouble(b, CultureInfo.InvariantCulture)
    End Sub

    Public Overridable Function Clone() As PointDef
      Dim r As New PointDef()
      r.x = x
      r.y = y
      Return r
    End Function
  End Class
End Namespace
