' Converts between the document's selection and a stored, serialisable region: GetSelectionRegion
' reads the selection as a work path into RegionDef, SubRegionDef and PathPointDef objects, and
' SetRegionAsSelection rebuilds a temporary path from them and turns it back into a selection.
' RegionDef2Str and SaveRegionDef write a region as one text line under a "[Region]" header.
' LoadRegionDef reads it back through ReadRegionDef, which takes either that single line
' (Str2RegionDef) or "[SubRegion]" blocks (ReadSubRegion and Str2SubRegionDef). Each path point is
' always seven comma-separated numbers: kind, anchor x and y, left direction x and y, right
' direction x and y.
Imports cyrevan.script.photoshop.resolvers
Imports System.IO
Imports System.Text

Namespace Global.cyrevan.utils

Module PSUtils


    ''' <summary>
    ''' 从图片(Dynamic typed var)获取选中区域.
    ''' </summary>
    ''' <param name="gdoc">图片</param>
    ''' <returns>选中区域定义</returns>
    Public Function GetSelectionRegion(ByVal gdoc As Object) As RegionDef
        Debug.Assert(gdoc IsNot Nothing)

        Dim rd As New RegionDef()

        ' Turns the current selection into a work path so that its outline can be read back as
        ' path points.
        gdoc.Selection.MakeWorkPath(2)

        Dim gpathitems As Object = gdoc.PathItems()
        ' If no path item exists, the region comes back with no sub-regions, so callers can treat
        ' it as empty.
        If gpathitems.Count > 0 Then

            Dim mainPathItem As Object = gpathitems.Item(1)

            Dim subPathItem As Object
            Dim gpointInfo As Object
            ' The COM collections here are indexed from 1, so the loop runs from 1 to Count
            ' inclusive.
            For i As Object = 1 To mainPathItem.SubPathItems.Count
                subPathItem = mainPathItem.SubPathItems.Item(i)

                Dim subrd As New SubRegionDef()
                For Each gpointInfo In subPathItem.PathPoints
                    ' Each coordinate comes back as a two-element array, with x at index 0 and y
                    ' at index 1.
                    Dim aParr() As Object = gpointInfo.Anchor
                    Dim lParr() As Object = gpointInfo.LeftDirection
                    Dim rParr() As Object = gpointInfo.RightDirection

                    Dim gpointDef As New PathPointDef()
                    gpointDef.Kind = CType(gpointInfo.Kind, Integer)
                    gpointDef.Anchor = New PointDef(aParr(0), aParr(1))
                    gpointDef.LeftDirection = New PointDef(lParr(0), lParr(1))
                    gpointDef.RightDirection = New PointDef(rParr(0), rParr(1))

                    subrd.points.Add(gpointDef)
                Next gpointInfo

                rd.subregions.Add(subrd)
            Next

            ' Only the path just read is removed, so any other paths in the document are kept.
            mainPathItem.Delete()
        End If

        Return rd
    End Function

    ''' <summary>
    ''' 保存RegionDef到ini文件.
    ''' </summary>
    ''' <param name="rd">Region定义</param>
    ''' <param name="spath">保存的文件路径</param>
    Public Sub SaveRegionDef(ByVal rd As RegionDef, ByVal spath As String)
        Dim sbfContent As New StringBuilder()
        ' LoadRegionDef looks for this header, and ReadRegionDef then passes the single data line
        ' after it to Str2RegionDef.
        sbfContent.AppendLine("[Region]")

        sbfContent.AppendLine(RegionDef2Str(rd))

        Dim finfo As New FileInfo(spath)
        ' Creating a missing folder first lets a new path be written, and WriteAllText replaces
        ' any existing file.
        If Not finfo.Directory.Exists Then finfo.Directory.Create()
        File.WriteAllText(spath, sbfContent.ToString())
    End Sub


    ''' <summary>
    ''' Builds the one-line form that Str2RegionDef parses: each sub-region is wrapped in braces,
    ''' and the groups are joined by commas. For example, two sub-regions with one point each give
    ''' "{k,ax,ay,lx,ly,rx,ry},{k,ax,ay,lx,ly,rx,ry}".
    ''' </summary>
    Public Function RegionDef2Str(ByVal rd As RegionDef) As String
        Dim sbfResult As New StringBuilder()
        Dim i As Integer = 0
        For Each subrgn As SubRegionDef In rd.subregions
            ' The counter only tells the first sub-region apart, so a comma goes between brace
            ' groups and never before the first one.
            If 0 = i Then
                sbfResult.Append("{"c)
            Else
                sbfResult.Append(",{")
            End If

            Dim bDlmt As Boolean = False
            For Each gpt As PathPointDef In subrgn.points
                ' Points inside a group follow on as one flat comma list, which lets the reader
                ' cut it back into points every seven fields.
                If bDlmt Then sbfResult.Append(","c)
                sbfResult.Append(gpt.Kind)

                sbfResult.Append(","c)
                ' Invariant culture keeps the decimal separator a period, which matters because
                ' commas already separate the fields.
                sbfResult.Append(gpt.Anchor.x.ToString(CultureInfo.InvariantCulture))
                sbfResult.Append(","c)
                sbfResult.Append(gpt.Anchor.y.ToString(CultureInfo.InvariantCulture))

                sbfResult.Append(","c)
                sbfResult.Append(gpt.LeftDirection.x.ToString(CultureInfo.InvariantCulture))
                sbfResult.Append(","c)
                sbfResult.Append(gpt.LeftDirection.y.ToString(CultureInfo.InvariantCulture))

                sbfResult.Append(","c)
                sbfResult.Append(gpt.RightDirection.x.ToString(CultureInfo.InvariantCulture))
                sbfResult.Append(","c)
                sbfResult.Append(gpt.RightDirection.y.ToString(CultureInfo.InvariantCulture))
                bDlmt = True
            Next gpt
            sbfResult.Append("}"c)
            i += 1
        Next subrgn

        Return sbfResult.ToString()
    End Function

    ''' <summary>
    ''' Skips blank lines and lines starting with '#' until the first "[Region]" header, then
    ''' returns whatever ReadRegionDef builds from that section. Later sections are not read. A file
    ''' with no header gives an empty region.
    ''' </summary>
    Public Function LoadRegionDef(ByVal spath As String) As RegionDef
        Dim rd As New RegionDef()
        Dim sLines() As String = File.ReadAllLines(spath)
        If sLines Is Nothing Then Return rd

        Dim iProcessed As Integer = 0
        For i As Integer = 0 To sLines.Length - 1
            If i < iProcessed Then Continue For

            Dim sln As String = Trim(sLines(i).Trim())
            If String.IsNullOrEmpty(sln) Then Continue For
            If sln.StartsWith("#") Then Continue For

            If sln.StartsWith("[Region]") Then
                iProcessed = i
                rd = ReadRegionDef(sLines, iProcessed)
                Return rd
            End If

        Next
        Return rd
    End Function

    ''' <summary>
    ''' Reads the lines that follow a "[Region]" header. The first plain data line is taken as the
    ''' whole region in one-line form, and "[SubRegion]" blocks are gathered one by one. iProcessed
    ''' is updated by reference so the caller knows the last line consumed.
    ''' </summary>
    Private Function ReadRegionDef(ByVal sLines As String(), ByRef iProcessed As Integer) As RegionDef
        Dim rd As New RegionDef()
        Dim iStart As Integer = iProcessed + 1
        Dim iEnd As Integer = sLines.Count - 1

        For i As Integer = iStart To iEnd
            ' Skips lines that ReadSubRegion has already used, since its ByRef index reports the
            ' last line of the block it read.
            If i <= iProcessed Then Continue For

            Dim sln As String = sLines(i).Trim

            If sln.StartsWith("[SubRegion]") Then
                Dim itmp As Integer = i
                rd.subregions.Add(ReadSubRegion(sLines, itmp))
                iProcessed = itmp
            ElseIf sln.StartsWith("[") Then
                Return rd
            ElseIf sln.StartsWith("#") Then
                Continue For
            ElseIf String.IsNullOrEmpty(sln) Then
                Continue For
            Else
                ' A data line returns at once with the region parsed from that line alone, so
                ' sub-regions gathered from earlier blocks are not part of the result.
                iProcessed = i
                Return Str2RegionDef(sln)
            End If
        Next
        Return rd
    End Function

    ''' <summary>
    ''' Accepts two forms. Brace groups become one sub-region each, and a line without braces
    ''' becomes a single sub-region.
    ''' </summary>
    Public Function Str2RegionDef(ByVal sLine As String) As RegionDef
        Dim rd As New RegionDef()

        If sLine.TrimStart().StartsWith("{") Then
            Dim sllst As New List(Of String)()
            Dim chars() As Char = sLine.ToCharArray()
            Dim iLeft As Integer = -1
            Dim iRight As Integer = -1
            For i As Integer = 0 To chars.Length - 1
                Dim c As Char = chars(i)
                ' Text between each '{' and the next '}' is taken as one group. A '}' with no open
                ' '{' is ignored because iLeft is -1, and a second '{' before a '}' restarts the
                ' group from that point.
                If c = "{"c Then
                    iLeft = i + 1
                ElseIf c = "}"c Then
                    iRight = i - 1

                    If iLeft <> -1 Then
                        sllst.Add(New String(chars, iLeft, iRight - iLeft + 1))
                        iLeft = -1
                    End If

                End If
            Next

            For Each sln As String In sllst

                Dim parr() As String = sln.Split(","c)
                Dim iCount As Integer = parr.Length()
                ' Trailing fields that cannot fill a whole point are dropped. For example, 15
                ' fields are cut to 14, which gives two points.
                If iCount Mod 7 <> 0 Then
                    iCount -= (iCount Mod 7)
                End If

                ' A group with fewer than seven fields adds no sub-region at all, rather than an
                ' empty one.
                If iCount = 0 Then
                    Continue For
                End If

                Dim subrd As New SubRegionDef()
                For i As Integer = 0 To iCount - 1 Step 7
                    Dim gpointDef As New PathPointDef()
                    gpointDef.Kind = CType(parr(i), Integer)
                    gpointDef.Anchor = New PointDef(parr(i + 1), parr(i + 2))
                    gpointDef.LeftDirection = New PointDef(parr(i + 3), parr(i + 4))
                    gpointDef.RightDirection = New PointDef(parr(i + 5), parr(i + 6))
                    subrd.points.Add(gpointDef)
                Next

                rd.subregions.Add(subrd)
            Next
        Else

            Dim parr() As String = sLine.Split(","c)
            Dim iCount As Integer = parr.Length()
            If iCount Mod 7 <> 0 Then
                iCount -= (iCount Mod 7)
            End If

            ' A line with fewer than seven fields gives a region with no sub-regions.
            If iCount = 0 Then
                Return rd
            End If

            Dim subrd As New SubRegionDef()
            For i As Integer = 0 To iCount - 1 Step 7
                Dim gpointDef As New PathPointDef()
                gpointDef.Kind = CType(parr(i), Integer)
                gpointDef.Anchor = New PointDef(parr(i + 1), parr(i + 2))
                gpointDef.LeftDirection = New PointDef(parr(i + 3), parr(i + 4))
                gpointDef.RightDirection = New PointDef(parr(i + 5), parr(i + 6))
                subrd.points.Add(gpointDef)
            Next

            rd.subregions.Add(subrd)
        End If

        Return rd
    End Function

    ''' <summary>
    ''' Collects the points from every data line after a "[SubRegion]" line until "[EndSubRegion]",
    ''' another header, or the end of the file. iProcessed is left on the last line consumed.
    ''' </summary>
    Private Function ReadSubRegion(ByVal sLines As String(), ByRef iProcessed As Integer) As SubRegionDef
        Debug.Assert(sLines(iProcessed).StartsWith("[SubRegion]"))

        Dim subrd As New SubRegionDef()
        Dim iStart As Integer = iProcessed + 1
        Dim iEnd As Integer = sLines.Count() - 1
        For i As Integer = iStart To iEnd
            Dim sln As String = sLines(i).Trim
            ' The end marker counts as consumed, so the caller goes on with the line after it.
            If sln.StartsWith("[EndSubRegion]") Then
                iProcessed = i
                Return subrd
            ElseIf sln.StartsWith("[") Then
                Return subrd
            ElseIf sln.StartsWith("#") Then
                iProcessed = i
                Continue For
            ElseIf String.IsNullOrEmpty(sln) Then
                iProcessed = i
                Continue For
            Else
                iProcessed = i
                ' The points of every data line inside a [SubRegion] block are appended in order.
                For Each gpt As PathPointDef In Str2SubRegionDef(sln).points
                    subrd.points.Add(gpt)
                Next
            End If
        Next

        Return subrd
    End Function
    ''' <summary>
    ''' Parses one bare line with no braces using the same seven-field rule, so a line with fewer
    ''' than seven fields gives no points.
    ''' </summary>
    Public Function Str2SubRegionDef(ByVal sLine As String) As SubRegionDef
        Dim subrd As New SubRegionDef()

        Dim parr() As String = sLine.Split(","c)
        Dim iCount As Integer = parr.Length()
        If iCount Mod 7 <> 0 Then
            iCount -= (iCount Mod 7)
        End If

        If iCount = 0 Then
            Return subrd
        End If

        Dim subrgn As New SubRegionDef()
        For i As Integer = 0 To iCount - 1 Step 7
            Dim gpointDef As New PathPointDef()
            gpointDef.Kind = CType(parr(i), Integer)
            gpointDef.Anchor = New PointDef(parr(i + 1), parr(i + 2))
            gpointDef.LeftDirection = New PointDef(parr(i + 3), parr(i + 4))
            gpointDef.RightDirection = New PointDef(parr(i + 5), parr(i + 6))
            subrd.points.Add(gpointDef)
        Next
        Return subrd
    End Function

    ''' <summary>
    ''' 设置Region为选中区域.
    ''' </summary>
    ''' <param name="gdoc">目标图片</param>
    ''' <param name="rg">Region定义</param>
    Public Sub SetRegionAsSelection(ByVal gdoc As Object, ByVal rg As RegionDef, Optional ByVal dShrinkRatio As Double = 1)
        ' An empty region leaves the document's current selection unchanged.
        If rg.IsEmpty Then Exit Sub

        ' Holds one SubPathInfo per stored sub-region, in stored order.
        Dim subPathInfos As Object = New Object(rg.subregions.Count - 1) {}
        For i As Integer = 0 To rg.subregions.Count - 1
            Dim subrgn As SubRegionDef = rg.subregions(i)

            Dim gPoints(subrgn.points.Count - 1)
            Dim iptCount As Integer = 0
            For Each gpt As PathPointDef In subrgn.points
                Dim gptInfo = CreateObject("Photoshop.PathPointInfo")
                gptInfo.Kind = gpt.Kind
                ' Every coordinate is divided by dShrinkRatio. For example, with a ratio of 2, an
                ' anchor at (100, 40) becomes (50, 20). The default of 1 keeps the stored
                ' coordinates.
                gptInfo.Anchor = New Object() {gpt.Anchor.x / dShrinkRatio, gpt.Anchor.y / dShrinkRatio}
                gptInfo.LeftDirection = New Object() {gpt.LeftDirection.x / dShrinkRatio, gpt.LeftDirection.y / dShrinkRatio}
                gptInfo.RightDirection = New Object() {gpt.RightDirection.x / dShrinkRatio, gpt.RightDirection.y / dShrinkRatio}
                gPoints(iptCount) = gptInfo
                iptCount += 1
            Next gpt

            Dim subPathInfo = CreateObject("Photoshop.SubPathInfo")
            subPathInfo.Operation = 2
            subPathInfo.Closed = False  '封闭区域
            ' The points become the whole sub-path in the order they were stored.
            subPathInfo.EntireSubPath = gPoints

            subPathInfos(i) = subPathInfo
        Next

        ' The path only exists to produce the selection. MakeSelection must run before Delete, and
        ' deleting it leaves no extra path in the document.
        Dim newPath1 = gdoc.PathItems.Add("myseletion", subPathInfos)
        newPath1.MakeSelection()
        newPath1.Delete()
    End Sub


    ''' <summary>
    ''' Builds an action descriptor for the "cafWorkspace" action with these settings: default
    ''' colour adaptation, no rotation, scaling off, mirroring off, and output to the current layer.
    ''' It then runs the action through the application object passed in.
    ''' </summary>
    Public Sub PS_FillContentAware2(ByVal gapp As Object)
        Dim descriptor1 = gapp.StringIDToTypeID("cafWorkspace")
        Dim descriptor2 = CreateObject("Photoshop.ActionDescriptor")
        Dim idColorAdaptationLevel = gapp.StringIDToTypeID("cafColorAdaptationLevel")
        Dim idColorAdaptationDefault = gapp.StringIDToTypeID("cafColorAdaptationDefault")
        descriptor2.PutEnumerated(idColorAdaptationLevel, idColorAdaptationLevel, idColorAdaptationDefault)
        Dim idRotationAmount = gapp.StringIDToTypeID("cafRotationAmount")
        Dim idRotationAmountNone = gapp.StringIDToTypeID("cafRotationAmountNone")
        descriptor2.PutEnumerated(idRotationAmount, idRotationAmount, idRotationAmountNone)
        Dim idScale = gapp.StringIDToTypeID("cafScale")
        descriptor2.PutBoolean(idScale, False)
        Dim idMirror = gapp.StringIDToTypeID("cafMirror")
        descriptor2.PutBoolean(idMirror, False)
        Dim idOutput = gapp.StringIDToTypeID("cafOutput")
        Dim idOutputToCurrentLayer = gapp.StringIDToTypeID("cafOutputToCurrentLayer")
        descriptor2.PutEnumerated(idOutput, idOutput, idOutputToCurrentLayer)
        gapp.ExecuteAction(descriptor1, descriptor2, 3)
    End Sub

End Module

''' <summary>
''' 描述区域定义.
''' </summary>
''' <remarks>多边形区域的定义, 一个多边形包含多个子多边形(即一个多边形中挖去了几个子多边形区域就是一个复合区域).</remarks>
Public Class RegionDef

    ''' <summary>
    ''' 所有子多边形定义.
    ''' </summary>
    Public ReadOnly subregions As IList(Of SubRegionDef)

    Public Sub New()
        subregions = New List(Of SubRegionDef)()
    End Sub

    ''' <summary>
    ''' Builds a new RegionDef whose list holds a Clone of each sub-region, so changes to the copy's
    ''' list do not affect this one.
    ''' </summary>
    Public Overridable Function Clone() As RegionDef
        Dim rdf As New RegionDef()
        If subregions.Count > 0 Then
            For Each item As SubRegionDef In subregions
                rdf.subregions.Add(item.Clone())
            Next
        End If

        Return rdf
    End Function

    ''' <summary>
    ''' 清除所有子分区.
    ''' </summary>
    Public Sub Clear()
        subregions.Clear()
    End Sub

    ''' <summary>
    ''' true:空区域.
    ''' </summary>
    Public ReadOnly Property IsEmpty As Boolean
        Get
            ' A region counts as empty when it has no sub-regions or when every sub-region has no
            ' points. One non-empty sub-region is enough to make it non-empty.
            If subregions Is Nothing Then Return True
            If subregions.Count = 0 Then Return True
            For Each subr As SubRegionDef In subregions
                If Not subr.IsEmpty Then Return False
            Next

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Lists the point count of each sub-region. For example, sub-regions with 3 and 5 points give
    ''' "3点,5点".
    ''' </summary>
    Public Overrides Function ToString() As String
        If IsEmpty Then Return "[Empty]"

        Dim sbfTmp As New StringBuilder()
        Dim bdlmt As Boolean = False
        For Each subR As SubRegionDef In subregions
            If bdlmt Then sbfTmp.Append(","c)
            sbfTmp.Append(subR.points.Count & "点")
            bdlmt = True
        Next
        Return sbfTmp.ToString()
    End Function
End Class

''' <summary>
''' 单独闭合区域(即一个点集)的定义.
''' </summary>
Public Class SubRegionDef
    ''' <summary>
    ''' 所有路径点定义.
    ''' </summary>
    Public ReadOnly points As IList(Of PathPointDef)
    Public Sub New()
        points = New List(Of PathPointDef)()
    End Sub

    ''' <summary>
    ''' Builds a new SubRegionDef holding the Clone of each point, in the same order.
    ''' </summary>
    Public Overridable Function Clone() As SubRegionDef
        Dim sbrgn As New SubRegionDef()
        If points.Count > 0 Then
            For Each pt As PathPointDef In points
                sbrgn.points.Add(pt.Clone())
            Next
        End If

        Return sbrgn
    End Function


    ''' <summary>
    ''' true:Empty子区域.
    ''' </summary>
    Public ReadOnly Property IsEmpty As Boolean
        Get
            ' A sub-region with no points counts as empty, and RegionDef.IsEmpty relies on this
            ' check.
            Return points Is Nothing OrElse points.Count = 0
        End Get
    End Property

    Public Overrides Function ToString() As String
        If Me.IsEmpty Then Return "[Empty]"

        Return points.Count & "点"
    End Function
End Class

End Namespace
