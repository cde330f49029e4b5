Imports System.IO
Imports cyrevan.script.common
Imports cyrevan.script.photoshop
Imports cyrevan.utils
Imports Photoshop
Imports Xunit

' The Photoshop stand-in keeps one shared state, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs chains through the example's host, on a freshly started Photoshop stand-in.</summary>
Public MustInherit Class HostTests
    ''' <summary>
    ''' xUnit builds a new test-class instance for each test, so every test gets a fresh host, and
    ''' the $n numbering below starts again at $1.
    ''' </summary>
    Protected ReadOnly host As New example.ScriptHost()

    Public Sub New()
        Photoshop.Application.Reset()
    End Sub

    ''' <summary>Runs the action where a comma is the decimal separator, as on a German machine.</summary>
    Protected Shared Sub UnderCommaDecimals(action As Action)
        Dim before = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            action()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = before
        End Try
    End Sub

    ''' <summary>What the stand-in recorded of the member of this name.</summary>
    Protected Shared Function Calls(name As String) As List(Of RecordedCall)
        ' Calls filters by member name only, not by receiver, and keeps the recorded order. So
        ' Calls("Add")(0) is the first Add made through any receiver.
        Return PhotoshopObject.Recorded.Where(Function(c) c.Name = name).ToList()
    End Function
End Class

''' <summary>One test a job, each run as a user runs it: chains through the example's host.</summary>
Public Class JobTests
    Inherits HostTests

    <Fact>
    Public Sub Discovery_ComposingYieldsResolversWhoseActionsTakeTheirListedSubjects()
        Dim exported = GetType(PhotoshopType).Assembly.GetTypes().Where(Function(t) Not t.IsAbstract)
        ' Only concrete types count. Every non-abstract resolver class in the plug-in assembly
        ' must be one the host discovers, and likewise for result types.
        Assert.Equal(exported.Count(Function(t) GetType(IElementResolver).IsAssignableFrom(t)), host.Resolvers.Count())
        Assert.Equal(exported.Count(Function(t) GetType(IResultType).IsAssignableFrom(t)), host.ResultTypes.Count())
        Assert.Contains(host.ResultTypes, Function(t) t.TypeId = "photoshop.document" AndAlso t.IsReferenceType)
        Assert.Contains(host.ResultTypes, Function(t) t.TypeId = "photoshop.psblendmode" AndAlso t.IsEnumType)
        For Each resolver In host.Resolvers
            Assert.NotEmpty(resolver.Actions)
            Dim subjects = resolver.SubjectTypeIds.Split(","c)
            For Each action In resolver.Actions
                ' An action's SubjectTypeId may list several ids separated by commas. Each piece
                ' is compared exactly, without trimming, so "a, b" gives " b", which matches only
                ' if the resolver's list carries the same space.
                For Each subject In action.SubjectTypeId.Split(","c)
                    Assert.True(subjects.Contains(subject), resolver.Name & " lists no subject " & subject)
                Next
            Next
        Next
    End Sub

    <Fact>
    Public Sub Start_GivesTheApplicationMadeVisible()
        Assert.Equal(PhotoshopApplicationType.Id, host.Run("Photoshop.Start").TypeId)
        Assert.Equal(PhotoshopApplicationType.Id, host.Run("Ps.Start").TypeId)
        Dim visible = Calls("Visible")
        ' Both chains count, because nothing resets between them. Each Start sets Visible once,
        ' and each time to True.
        Assert.Equal(2, visible.Count)
        Assert.True(visible.All(Function(c) c.IsSet AndAlso c.Args(0).Equals(True)))
    End Sub

    <Fact>
    Public Sub Attach_GivesNullWhereNoPhotoshopRuns()
        ' Attach answers Result.Null, which has neither a TypeId nor a value. That is different
        ' from Result.Empty, whose TypeId is "empty".
        Dim r = host.Run("Photoshop.Attach")
        Assert.Null(r.TypeId)
        Assert.Null(r.AnyVal)
    End Sub

    <Fact>
    Public Sub ReadProperty_AnswersStringNumberAndEnumTypes()
        Dim app As Object = New Photoshop.Application()
        app.ActiveDocument.Name = "poster"
        app.ActiveDocument.Width = 800.0
        app.ActiveDocument.ActiveLayer.BlendMode = 5

        Dim name = host.Run("Photoshop.Start.ActiveDocument.Name")
        Dim width = host.Run("Photoshop.Start.ActiveDocument.Width")
        Dim blend = host.Run("Photoshop.Start.ActiveDocument.ActiveLayer.BlendMode")

        Assert.Equal({StringType.Id, "poster"}, {name.TypeId, name.AnyVal})
        Assert.Equal({DoubleType.Id, 800.0}, {width.TypeId, width.AnyVal})
        ' A property of enum type answers the enum's own TypeId and the plain Integer 5. Compare
        ' the constant read in Enumerations, which is typed as integer.
        Assert.Equal({PhotoshopPsBlendModeType.Id, 5}, {blend.TypeId, blend.AnyVal})
    End Sub

    <Fact>
    Public Sub SetProperty_ReachesTheDocument()
        ' The recorded value reads cover, not "cover", so the quotes around the assigned text are
        ' stripped before it reaches the document.
        host.Run("Photoshop.Start.ActiveDocument.Name = ""cover""")
        Dim r = host.Run("Photoshop.Start.ActiveDocument.Name")

        Assert.Equal("cover", r.StrVal)
        Assert.Equal("ActiveDocument.Name = cover", Calls("Name").Single().ToString())
    End Sub

    <Fact>
    Public Sub CallMethod_PassesParsedArgumentsAndFailsOnText()
        host.Run("Photoshop.Start.ActiveDocument.ResizeImage(800, ""600"")")

        Dim resize = Calls("ResizeImage").Single()
        Assert.Equal("ActiveDocument", resize.Receiver)
        ' Both 800 and the quoted "600" arrive as the Double that ResizeImage takes. Text that is
        ' not a number, such as wide, raises FormatException instead.
        Assert.Equal(New Object() {800.0, 600.0}, resize.Args)
        Assert.Throws(Of FormatException)(Function() host.Run("Photoshop.Start.ActiveDocument.ResizeImage(wide, 600)"))

        ' A script's decimal point means the same on every machine.
        UnderCommaDecimals(Sub() host.Run("Photoshop.Start.ActiveDocument.ResizeImage(12.5, 600)"))
        ' Under de-DE, a culture-aware parse would read "12.5" as 125, because the period is the
        ' group separator there. The expected 12.5 shows the host parses with the invariant
        ' culture.
        Assert.Equal(New Object() {12.5, 600.0}, Calls("ResizeImage")(1).Args)

        ' A layer from an earlier chain reaches Link as the layer itself.
        Dim layer = host.Run("Photoshop.Start.ActiveDocument.ArtLayers.Add")
        ' $n is the nth result in host.Results. The chain that threw added none, so the results so
        ' far are the first ResizeImage as $1, the comma-decimal ResizeImage as $2 and the layer
        ' as $3.
        host.Run("Photoshop.Start.ActiveDocument.ActiveLayer.Link($3)")
        Assert.Same(layer.Obj, Calls("Link").Single().Args(0))

        ' So does a channel to Index, AutoCount and Store.
        Dim channel = host.Run("Photoshop.Start.ActiveDocument.Channels.Add")
        ' $4 is the Link chain's result, so the channel is $5.
        host.Run("Photoshop.Start.ActiveDocument.Channels.Index($5)")
        host.Run("Photoshop.Start.ActiveDocument.AutoCount($5, 5)")
        host.Run("Photoshop.Start.ActiveDocument.Selection.Store($5, 1)")
        For Each name In {"Index", "AutoCount", "Store"}
            Assert.Same(channel.Obj, Calls(name).Single().Args(0))
        Next
    End Sub

    <Fact>
    Public Sub Collections_AddCountAndItem()
        ' Ps works as a second name for Photoshop. The numbers arrive as Double and the quoted
        ' name as a String.
        Dim first = host.Run("Ps.Start.Documents.Add(800, 600, 72, ""a"")")
        host.Run("Photoshop.Start.Documents.Add")
        Dim count = host.Run("Photoshop.Start.Documents.Count")
        Dim item = host.Run("Photoshop.Start.Documents.Item(1)")

        Assert.Equal(New Object() {800.0, 600.0, 72.0, "a"}, Calls("Add")(0).Args)
        Assert.Equal({IntegerType.Id, 2}, {count.TypeId, count.AnyVal})
        Assert.Equal(PhotoshopDocumentType.Id, item.TypeId)
        ' Item(1) is the first document added, so positions count from 1.
        Assert.Same(first.Obj, item.Obj)
    End Sub

    <Fact>
    Public Sub Enumerations_AreIntegerConstantsTakingNoArgument()
        Dim r = host.Run("Photoshop.PsBlendMode.psMultiply")

        Assert.Equal({IntegerType.Id, 5}, {r.TypeId, r.AnyVal})
        ' No action accepts an argument on an enum constant, so the host fails with
        ' InvalidOperationException.
        Assert.Throws(Of InvalidOperationException)(Function() host.Run("Photoshop.PsBlendMode.psMultiply(1)"))
    End Sub

    <Fact>
    Public Sub HelperObjects_ComeNewAndTyped()
        Dim red = host.Run("Photoshop.RGBColor(255, 128, 0).Red")
        Assert.Equal({DoubleType.Id, 255.0}, {red.TypeId, red.AnyVal})
        For Each name In {"ActionDescriptor", "ActionList", "ActionReference", "CMYKColor", "PathPointInfo", "SubPathInfo", "PathPoint"}
            Dim r = host.Run("Photoshop." & name)
            ' For example, PathPointInfo gives the TypeId photoshop.pathpointinfo, and its
            ' object's class is named PathPointInfo.
            Assert.Equal("photoshop." & name.ToLowerInvariant(), r.TypeId)
            Assert.Equal(name, r.Obj.GetType().Name)
        Next
    End Sub

    <Fact>
    Public Sub ActionManager_HandsTheDescriptorToTheApplication()
        Dim descriptor = host.Run("Photoshop.ActionDescriptor")
        host.Run("$1.PutString(1, ""x"")")
        ' Here $1 is the descriptor from the first chain. ExecuteAction's 5 and 3 arrive as
        ' Integer, while ResizeImage got Double, so each argument is parsed to the type of its
        ' parameter.
        Dim executed = host.Run("Photoshop.Start.ExecuteAction(5, $1, 3)")

        Assert.Equal("ActionDescriptor.PutString(1, x)", Calls("PutString").Single().ToString())
        Dim execute = Calls("ExecuteAction").Single()
        Assert.Equal(5, execute.Args(0))
        Assert.Same(descriptor.Obj, execute.Args(1))
        Assert.Equal(3, execute.Args(2))
        ' The step gives the action's result descriptor, not the application.
        Assert.Equal(PhotoshopActionDescriptorType.Id, executed.TypeId)

        ' A reference, list or descriptor from an earlier chain reaches the editor as itself.
        Dim reference = host.Run("Photoshop.ActionReference")
        Dim list = host.Run("Photoshop.ActionList")
        ' The results so far are the descriptor as $1, PutString as $2, ExecuteAction as $3, the
        ' reference as $4 and the list as $5. The list's own PutList therefore receives the list
        ' itself.
        host.Run("$5.PutReference($4)")
        host.Run("Photoshop.Start.ExecuteActionGet($4)")
        host.Run("$1.PutList(2, $5)")
        host.Run("$5.PutList($5)")
        host.Run("$1.IsEqual($1)")
        Assert.Same(reference.Obj, Calls("PutReference").Single().Args(0))
        Assert.Same(reference.Obj, Calls("ExecuteActionGet").Single().Args(0))
        Assert.Equal({list.Obj, list.Obj}, Calls("PutList").Select(Function(c) c.Args.Last()))
        Assert.Same(descriptor.Obj, Calls("IsEqual").Single().Args(0))
    End Sub

    <Fact>
    Public Sub SaveRegion_WritesTheRegionDefinitionFile()
        ' The same point goes in three times, twice into the first subregion and once into the
        ' second.
        Dim point As New PathPointDef With {.Kind = 2, .Anchor = New cyrevan.utils.PointDef(1, 2), .LeftDirection = New cyrevan.utils.PointDef(3, 4), .RightDirection = New cyrevan.utils.PointDef(5, 6)}
        Dim region As New RegionDef()
        region.subregions.Add(New SubRegionDef())
        region.subregions(0).points.Add(point)
        region.subregions(0).points.Add(point)
        region.subregions.Add(New SubRegionDef())
        region.subregions(1).points.Add(point)
        ' Adding straight to Results makes the region $1 without running a chain.
        host.Results.Add(PhotoshopRegionDefType.Result(region))
        ' The GUID folder is not created here, so the Save must write into a folder that does not
        ' exist yet.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "region.ini")

        Dim r = host.Run("$1.Save(""" & file & """)")

        Assert.Same(region, r.Obj)
        ' Save answers the region itself. Each point is written as seven numbers: kind, then
        ' anchor, left and right x,y. Each subregion's points go in braces, and the subregions are
        ' joined by commas under [Region].
        Assert.Equal({"[Region]", "{2,1,2,3,4,5,6,2,1,2,3,4,5,6},{2,1,2,3,4,5,6}"}, IO.File.ReadAllLines(file))

        ' A fractional coordinate keeps its point where a comma is the decimal separator.
        point.Anchor.x = 1.5
        UnderCommaDecimals(Sub() host.Run("$1.Save(""" & file & """)"))
        ' A default de-DE format would write 1,5, which would break the comma-separated line.
        Assert.StartsWith("{2,1.5,2,", IO.File.ReadAllLines(file)(1))
    End Sub
End Class
