''' <summary>
''' Checks how start points reach the shared FL2LCom arrays: through FL2LDat1 and the FL2LDat2
''' table, through edits in that table, and through a right-click in FL2LDraw that opens FL2LDraw2.
''' Each test builds its forms with DataEntry and reads the results from the table cells, the
''' FL2LCom arrays or the drawn picture. In the channel mesh, node 3 lies at (0,1), node 19 at (2,1)
''' and node 37, the last one, at (4,2).
''' </summary>
Public Class DataEntryTests
    Inherits FormTest

    ''' <summary>
    ''' Each row becomes "X,Y" from cells 3 and 4 through String.Format, so a whole value shows with
    ''' no decimals, as in "0,1".
    ''' </summary>
    Private Shared Function Points(ByVal dat2 As FL2LDat2) As List(Of String)
        Return dat2.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(
            Function(r) String.Format("{0},{1}", r.Cells(3).Value, r.Cells(4).Value)).ToList()
    End Function

    <Fact>
    Public Sub AutomaticStartPointsFromTheInflowSide()
        Dim said As List(Of String) = Nothing
        ' Both channel file pairs must give the same points.
        For Each fstruct As String In {"channel", "channel2"}
            Dim dat2 As FL2LDat2 = DataEntry(fstruct, 2, said)
            ' No message box at all means the entry went through.
            Assert.Empty(said)
            Assert.Equal({"0,0.5", "0,1", "0,1.5"}, Points(dat2))
            ' Node numbers 2, 3 and 4 stand at the three points, in that order.
            Assert.Equal({2, 3, 4}, dat2.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.Cells(2).Value)))
            dat2.Dispose()
            ' The shared Nflow outlives the disposed form, so it is cleared before the next entry.
            FL2LCom.Nflow = 0
            ' Mode 1 yields only the middle point, (0,1).
            dat2 = DataEntry(fstruct, 1, said)
            Assert.Equal({"0,1"}, Points(dat2))
            Assert.Equal("水路", FL2LCom.Title)
            dat2.Dispose()
            FL2LCom.Nflow = 0
        Next
    End Sub

    <Fact>
    Public Sub MissingStructureFileIsRefused()
        Dim said As List(Of String) = Nothing
        Dim dat1 As New FL2LDat1
        dat1.Show()
        ' The structure file does not exist, while the result file is valid.
        dat1.TextBox3.Text = Stub("none.dat")
        dat1.TextBox4.Text = Stub("channel.rep")
        dat1.RadioButton3.Checked = True
        said = Answer(Sub() dat1.Button1.PerformClick())
        Assert.Equal({"FlowLiq構造ファイルが間違っています！"}, said)
        ' No table opens and the entry form stays up.
        Assert.Null(Find(Of FL2LDat2)())
        Assert.False(dat1.IsDisposed)
    End Sub

    <Fact>
    Public Sub ResultFileWithoutItsSectionsIsRefused()
        Dim rep() As String = IO.File.ReadAllLines(Stub("channel2.rep"))
        ' Viscous results without the 等温流 line, and steady without the ＊＊ 速度・圧力等の出力 ＊＊ section.
        IO.File.WriteAllLines(Stub("nomark.rep"), rep.Where(Function(l) l <> "等温流"))
        IO.File.WriteAllLines(Stub("steady.rep"), rep.Select(Function(l) l.Replace("非定常解析,1", "非定常解析,0")))
        Dim said As List(Of String) = Nothing
        ' Each pair is a structure name and then a result name; every mismatch must stop with the
        ' same message.
        For Each pair As String() In {New String() {"channel", "channel2"}, New String() {"channel2", "nomark"}, New String() {"channel2", "steady"}, New String() {"channel2", "channel"}}
            ' DataEntry returns Nothing when no table was opened.
            Assert.Null(DataEntry(pair(0), 2, said, pair(1)))
            Assert.Equal({"FlowLiq結果ファイルを読み込めません！"}, said)
            ' The entry form left open is disposed before the next pair.
            Find(Of FL2LDat1)().Dispose()
        Next
        ' No file is left held open: the right pair then goes through.
        Assert.NotNull(DataEntry("channel", 2, said))
    End Sub

    <Fact>
    Public Sub TableTakesNodeNumbersAndCoordinates()
        Dim said As List(Of String) = Nothing
        Dim dat2 As FL2LDat2 = DataEntry("channel", 2, said)
        ' Cleared so that the next edit can be seen to raise it.
        FL2LCom.KdataChange = 0
        Dim row As DataGridViewRow = dat2.DataGridView1.Rows(0)
        ' Node 37 moves the start point to that node's coordinates (4,2), and RowDisp rewrites the
        ' whole row.
        row.Cells(2).Value = "37"
        Assert.Equal({37, 4.0F, 2.0F}, {FL2LCom.NPstart(1), FL2LCom.Xstart(1), FL2LCom.Ystart(1)})
        Assert.Equal("4", CStr(row.Cells(3).Value))
        Assert.Equal(1, FL2LCom.KdataChange)
        ' Past Npoint: refused, and the point stays where it was.
        said = Answer(Sub() row.Cells(2).Value = "38")
        Assert.Equal({"節点番号は1～37で入力してください！"}, said)
        Assert.Equal({37, 4.0F, 2.0F}, {FL2LCom.NPstart(1), FL2LCom.Xstart(1), FL2LCom.Ystart(1)})
        ' The row is redrawn from NPstart, so the refused 38 is replaced by 37.
        Assert.Equal("37", CStr(row.Cells(2).Value))
        ' Coordinates find their node, or none.
        row.Cells(3).Value = "2" : row.Cells(4).Value = "1"
        Assert.Equal(19, FL2LCom.NPstart(1))
        ' No node stands at x 2.2, so NPstart becomes 0 and the row shows it.
        row.Cells(3).Value = "2.2"
        Assert.Equal("0", CStr(row.Cells(2).Value))
    End Sub

    <Fact>
    Public Sub BackReturnsToEntryInManualMode()
        Dim said As List(Of String) = Nothing
        Dim dat2 As FL2LDat2 = DataEntry("channel", 2, said)
        ' Back opens a new FL2LDat1 with RadioButton1 checked and a count of three lines, then
        ' closes the table.
        dat2.Button2.PerformClick()
        Dim dat1 As FL2LDat1 = Find(Of FL2LDat1)()
        Assert.True(dat1.RadioButton1.Checked)
        Assert.Equal("3", dat1.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub DrawShowsTheStartPointCircle()
        Dim said As List(Of String) = Nothing
        Dim dat2 As FL2LDat2 = DataEntry("channel", 1, said)
        ' Button1 runs Elem2DPrep and opens FL2LDraw.
        dat2.Button1.PerformClick()
        Dim draw As FL2LDraw = Find(Of FL2LDraw)()
        ' A frame drag and a pan run first; the circle is then looked for at the point's screen
        ' position.
        DragFrameAndPan(draw, draw.PictureBox1)
        Dim pic As Bitmap = CType(draw.PictureBox1.Image, Bitmap)
        Dim xs As Single = 0, ys As Single = 1
        ' Mesh point (0,1) is turned into picture pixels for the current axis layout.
        FL2LCom.XYCalc2(FL2LCom.Kaxis, xs, ys)
        ' Colour 1 is blue; nothing else on the mesh picture is.
        Assert.True(BlueNear(pic, CInt(xs), CInt(ys), 6))
        ' Checking 60 pixels to the right for no blue ensures the match is not just blue
        ' everywhere.
        Assert.False(BlueNear(pic, CInt(xs) + 60, CInt(ys), 6))
    End Sub

    ''' <summary>
    ''' Scans the square of side 2r+1 around (xc,yc) for a pixel that is exactly Color.Blue, so r =
    ''' 6 checks a 13 by 13 block; GetPixel throws if the square runs off the bitmap.
    ''' </summary>
    Friend Shared Function BlueNear(ByVal pic As Bitmap, ByVal xc As Integer, ByVal yc As Integer, ByVal r As Integer) As Boolean
        For x As Integer = xc - r To xc + r
            For y As Integer = yc - r To yc + r
                If pic.GetPixel(x, y).ToArgb() = Color.Blue.ToArgb() Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub RightClickWithDataModeSetsAStartPoint()
        Dim said As List(Of String) = Nothing
        Dim dat2 As FL2LDat2 = DataEntry("channel", 1, said)
        dat2.Button1.PerformClick()
        Dim draw As FL2LDraw = Find(Of FL2LDraw)()
        ' With CheckBox3 checked, a right-click picks the element under the pointer and opens
        ' FL2LDraw2.
        draw.CheckBox3.Checked = True
        ' Right-click in element 8, (3..4, 1..2).
        Dim xs As Single = 3.5F, ys As Single = 1.5F
        FL2LCom.XYCalc2(FL2LCom.Kaxis, xs, ys)
        Mouse(draw.PictureBox1, "Down", MouseButtons.Right, CInt(xs), CInt(ys))
        Assert.Equal(8, FL2LCom.KmouseElem)
        Dim draw2 As FL2LDraw2 = Find(Of FL2LDraw2)()
        ' Item 4 is the element's fifth node, node 37.
        Assert.StartsWith("節点 37", CStr(draw2.ListBox1.Items(4)))
        ' A line number past Nflow, or no node picked, changes nothing.
        draw2.TextBox1.Text = "2"
        draw2.ListBox1.SelectedIndex = 4
        Assert.Equal({"流跡線番号は1～1で入力してください！"}, Answer(Sub() draw2.Button1.PerformClick()))
        draw2.TextBox1.Text = "1"
        draw2.ListBox1.SelectedIndex = -1
        Assert.Equal({"始点とする節点を選んでください！"}, Answer(Sub() draw2.Button1.PerformClick()))
        Assert.Equal({3, 0.0F, 1.0F}, {FL2LCom.NPstart(1), FL2LCom.Xstart(1), FL2LCom.Ystart(1)})
        draw2.ListBox1.SelectedIndex = 4
        draw2.Button1.PerformClick()
        Assert.Equal({37, 4.0F, 2.0F}, {FL2LCom.NPstart(1), FL2LCom.Xstart(1), FL2LCom.Ystart(1)})
        Assert.True(draw2.IsDisposed)
        ' Back in FL2LDraw the circle is drawn at the new point.
        draw.Activate()
        ' OnActivated is invoked directly so that FL2LDraw's activation handling runs at this
        ' point and redraws after KmouseDchange.
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(draw, {EventArgs.Empty})
        xs = 4 : ys = 2
        FL2LCom.XYCalc2(FL2LCom.Kaxis, xs, ys)
        Assert.True(BlueNear(CType(draw.PictureBox1.Image, Bitmap), CInt(xs), CInt(ys), 6))
    End Sub
End Class
