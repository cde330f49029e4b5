' Holds a path point's kind code, anchor and two direction points; Clone copies each point through
' PointDef.Clone, so the copy shares no point objects with the original.
Imports cyrevan.script.photoshop.resolvers
Namespace Global.cyrevan.utils
  Public Class PathPointDef
    Public Kind As Integer
    Public Anchor As PointDef
    Public LeftDirection As PointDef
    Public RightDirection As PointDef

    Public Overridable Function Clone() As PathPointDef
      Dim r As New PathPointDef()
      r.Kind = Kind
      r.Anchor = Anchor.Clone()
      r.LeftDirection = LeftDirection.Clone()
      r.RightDirection = RightDirection.Clone()
      Return r
    End Function
  End Class
End Namespace
