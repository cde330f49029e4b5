Imports System.IO
Imports cyrevan.script.common
Imports cyrevan.script.photoshop
Imports cyrevan.utils
Imports Photoshop
Imports Xunit

''' <summary>The rules and error paths that the jobs rest on.</summary>
Public Class RuleTests
    Inherits HostTests

    <Fact>
    Public Sub RGBColor_ArgumentCounts()
        ' One argument: no action takes it, as Execute has no branch for it.
        Assert.Throws(Of InvalidOperationException)(Function() host.Run("Photoshop.RGBColor(1)"))
        ' A non-numeric channel leaves every channel unset.
        Assert.Equal(PhotoshopRGBColorType.Id, host.Run("Photoshop.RGBColor(red, 1, 2)").TypeId)
        ' Unlike ResizeImage, a non-numeric argument here raises no FormatException; the color
        ' simply comes back with no channel set.
        Assert.Empty(PhotoshopObject.Recorded)
    End Sub

    <Fact>
    Public Sub DocumentsAdd_PassesAllNineArgumentsAndParsesEachSlot()
        host.Run("Photoshop.Start.Documents.Add(800, 600, 72, ""a"", 2, 1, 1.5, 16, ""sRGB"")")
        ' The slots parse differently. Width, height and resolution become Double, the mode and
        ' the 16 become Integer, and 1.5 stays Double in its slot.
        Assert.Equal(New Object() {800.0, 600.0, 72.0, "a", 2, 1, 1.5, 16, "sRGB"}, Calls("Add").Single().Args)

        ' The mode is an Int32: "2.0" fails before Add is reached.
        Assert.Throws(Of FormatException)(Function() host.Run("Photoshop.Start.Documents.Add(800, 600, 72, ""a"", 2.0)"))
        ' The single Add is the first chain's, so the failing chain never called Add.
        Assert.Single(Calls("Add"))
    End Sub

    <Fact>
    Public Sub Item_ByPositionAndByName()
        host.Run("Photoshop.Start.Documents.Add")
        host.Run("Photoshop.Start.Documents.Add")
        host.Run("Photoshop.Start.Documents.Item(2).Name = ""b""")

        Dim second = host.Run("Photoshop.Start.Documents.Item(2)").Obj
        ' A quoted argument looks a document up by name, and a bare number looks it up by 1-based
        ' position.
        Assert.Same(second, host.Run("Photoshop.Start.Documents.Item(""b"")").Obj)
        Assert.NotSame(second, host.Run("Photoshop.Start.Documents.Item(1)").Obj)
    End Sub

    <Fact>
    Public Sub SetOnReadOnlyProperty_AnswersTheCurrentValue()
        host.Run("Photoshop.Start.Documents.Add")

        Dim r = host.Run("Photoshop.Start.Documents.Count = 5")

        ' The assignment is skipped and the chain answers the current Count, one document, not the
        ' assigned 5.
        Assert.Equal({IntegerType.Id, 1}, {r.TypeId, r.AnyVal})
        Assert.DoesNotContain(PhotoshopObject.Recorded, Function(c) c.IsSet AndAlso c.Name = "Count")
    End Sub

    <Fact>
    Public Sub Save_DocumentInPlaceAndRegionOnlyWithAFileName()
        host.Run("Photoshop.Start.ActiveDocument.Save(""ignored.psd"")")
        ' A document's Save ignores the file name it is given and saves in place with no
        ' arguments.
        Assert.Empty(Calls("Save").Single().Args)

        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Dim before = Environment.CurrentDirectory
        ' Switching into an empty folder makes any file written under a relative default name show
        ' up in the check below.
        Environment.CurrentDirectory = folder
        Try
            host.Results.Add(PhotoshopRegionDefType.Result(New RegionDef()))
            ' $1 is the document Save's result, so the region added here is $2.
            Assert.Equal(PhotoshopRegionDefType.Id, host.Run("$2.Save").TypeId)
            Assert.Empty(Directory.GetFileSystemEntries(folder))
        Finally
            ' Restoring in Finally keeps a failed assertion from leaving later tests in the
            ' temporary folder.
            Environment.CurrentDirectory = before
        End Try
    End Sub
End Class
