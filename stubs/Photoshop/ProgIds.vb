' Stand-in for Photoshop's COM server: not Photoshop. One class per ProgId that src/ creates.
Imports System.Runtime.InteropServices

''' <summary>Every application shares one state, as the real single-instance server does.</summary>
<ProgId("Photoshop.Application")>
Public Class Application
    Inherits PhotoshopObject

    Private Shared s_state As New PhotoshopObject("")

    Public Sub New()
        MyBase.New("")
        ShareStateOf(s_state)
    End Sub

    ''' <summary>Starts the shared state afresh, as a newly started server would have it.</summary>
    Public Shared Sub Reset()
        ' Photoshop's own Application has no Reset; this one swaps in new state, so only
        ' Applications created afterwards see it, since earlier ones still hold the old
        ' dictionaries, and it clears the shared call log.
        s_state = New PhotoshopObject("")
        Recorded.Clear()
    End Sub
End Class

<ProgId("Photoshop.ActionDescriptor")>
Public Class ActionDescriptor
    Inherits PhotoshopObject

    Public Sub New()
        MyBase.New("ActionDescriptor")
    End Sub
End Class

<ProgId("Photoshop.ActionList")>
Public Class ActionList
    Inherits PhotoshopObject

    Public Sub New()
        MyBase.New("ActionList")
    End Sub
End Class

<ProgId("Photoshop.ActionReference")>
Public Class ActionReference
    Inherits PhotoshopObject

    Public Sub New()
        MyBase.New("ActionReference")
    End Sub
End Class

<ProgId("Photoshop.RGBColor")>
Public Class RGBColor
    Inherits PhotoshopObject

    Public Sub New()
        MyBase.New("RGBColor")
    End Sub
End Class

<ProgId("Photoshop.CMYKColor")>
Public Class CMYKColor
    Inherits PhotoshopObject

    Public Sub New()
        MyBase.New("CMYKColor")
    End Sub
End Class

<ProgId("Photoshop.PathPointInfo")>
Public Class PathPointInfo
    Inherits PhotoshopObject

    Public Sub New()
        MyBase.New("PathPointInfo")
    End Sub
End Class

<ProgId("Photoshop.SubPathInfo")>
Public Class SubPathInfo
    Inherits PhotoshopObject

    Public Sub New()
        MyBase.New("SubPathInfo")
    End Sub
End Class

<ProgId("Photoshop.PathPoint")>
Public Class PathPoint
    Inherits PhotoshopObject

    Public Sub New()
        MyBase.New("PathPoint")
    End Sub
End Class

<ProgId("Photoshop.PNGSaveOptions")>
Public Class PNGSaveOptions
    Inherits PhotoshopObject

    Public Sub New()
        MyBase.New("PNGSaveOptions")
    End Sub
End Class
