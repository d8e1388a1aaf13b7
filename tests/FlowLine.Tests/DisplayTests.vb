''' <summary>
''' Runs the flow-line tracing end to end on the channel files. Show reads a structure file and
''' places one start point per given y at x = 0, since ReDim leaves Xstart at 0. NodePointSet finds
''' the nodes, and FL2LPos5 is then clicked through to FL2LPos6 or FL2LPos7. Traced lines are read
''' by reflection from the private arrays of the form. The channel result follows y = y0 + 0.05x² in
''' a channel 4 long and 2 high, and channel2 holds an unsteady result with two times.
''' </summary>
Public Class DisplayTests
    Inherits FormTest

    ''' <summary>The channel stub with the given start points, through FL2LPos5 to the button's form.</summary>
    Private Shared Function Show(Of T As Form)(ByVal fstruct As String, ByVal ktime As String, ByVal ParamArray ys() As Single) As T
        ' Fy names the result file that FL2LPos5 reads the velocities from.
        FL2LCom.DfileInput2U(Stub(fstruct & ".dat"))
        FL2LCom.Fy = Stub(fstruct & ".rep")
        FL2LCom.Nflow = ys.Length
        ' ReDim gives zero-filled arrays 0..Nflow, and slot 0 is unused.
        ReDim FL2LCom.KFcolor(FL2LCom.Nflow), FL2LCom.NPstart(FL2LCom.Nflow), FL2LCom.Xstart(FL2LCom.Nflow), FL2LCom.Ystart(FL2LCom.Nflow)
        For ip As Integer = 1 To ys.Length
            FL2LCom.KFcolor(ip) = ip : FL2LCom.Ystart(ip) = ys(ip - 1)
        Next
        FL2LCom.NodePointSet()
        Dim pos5 As New FL2LPos5
        pos5.Show()
        ' TextBox2 is read only for an unsteady result, so an empty text is harmless for a steady
        ' one.
        pos5.TextBox2.Text = ktime
        If GetType(T) Is GetType(FL2LPos6) Then pos5.Button1.PerformClick() Else pos5.Button2.PerformClick()
        ' FL2LPos5 closes only when the tracing form has opened.
        Assert.True(pos5.IsDisposed)
        Return Find(Of T)()
    End Function

    Private Shared Function LineEnd(ByVal pos As Form, ByVal ip As Integer) As Single()
        ' NFmax(ip) is the index of the last traced point of line ip in Xflow and Yflow.
        Dim n As Integer = Field(Of Integer())(pos, "NFmax")(ip)
        Return {Field(Of Single(,))(pos, "Xflow")(ip, n), Field(Of Single(,))(pos, "Yflow")(ip, n)}
    End Function

    <Fact>
    Public Sub SteadyLinesFollowTheVelocityToTheOutletOrTheWall()
        Dim pos6 As FL2LPos6 = Show(Of FL2LPos6)("channel", "", 1.0F, 1.5F)
        ' MeshStd starts at 0 here, so the load handler sets it to the default 100.
        Assert.Equal(100, FL2LCom.MeshStd)
        ' A steady result shows no time in the title.
        Assert.False(pos6.Label1.Text.Contains("時間"))
        ' y = y0 + 0.05 x^2: from (0,1) to the outlet at (4,1.8); from (0,1.5) to the top wall at x = 3.16.
        Dim e1() As Single = LineEnd(pos6, 1), e2() As Single = LineEnd(pos6, 2)
        ' Precision 1 rounds to one decimal place, so for example 4.0 is met by 3.96.
        Assert.Equal(4.0, e1(0), 1) : Assert.Equal(1.8, e1(1), 1)
        Assert.Equal(3.16, e2(0), 1) : Assert.Equal(2.0, e2(1), 1)
        DragFrameAndPan(pos6, pos6.PictureBox1)
        ' The second button leads back to FL2LPos5.
        pos6.Button2.PerformClick()
        Assert.NotNull(Find(Of FL2LPos5)())
    End Sub

    <Fact>
    Public Sub LineEndsWhereTheFlowStandsStill()
        Dim rep() As String = IO.File.ReadAllLines(Stub("channel.rep"))
        ' The +2 steps past the section line and the one line after it, where TfpInput starts
        ' reading rows.
        Dim at As Integer = Array.IndexOf(rep, "＊＊ 節点の結果出力 ＊＊") + 2
        For n As Integer = 0 To 36
            ' All 37 node rows keep their number and column count but get zero velocity.
            rep(at + n) = (n + 1) & ",0,0,0"
        Next
        IO.File.WriteAllLines(Stub("still.rep"), rep)
        IO.File.Copy(Stub("channel.dat"), Stub("still.dat"), True)
        Assert.Equal({0.0F, 1.0F}, LineEnd(Show(Of FL2LPos6)("still", "", 1.0F), 1))
        Assert.Equal({0.0F, 1.0F}, LineEnd(Show(Of FL2LPos7)("still", "", 1.0F), 1))
    End Sub

    <Fact>
    Public Sub UnsteadyResultAtTheChosenTime()
        ' At time mesh 2 the line bends downward and reaches the outlet near y 0.2.
        Dim pos6 As FL2LPos6 = Show(Of FL2LPos6)("channel2", "2", 1.0F)
        Dim e1() As Single = LineEnd(pos6, 1)
        Assert.Equal(4.0, e1(0), 1) : Assert.Equal(0.2, e1(1), 1)
        Assert.Contains("時間＝ 1", pos6.Label1.Text)
        ' A time past Ntime is taken as the last one.
        pos6 = Show(Of FL2LPos6)("channel2", "9", 1.0F)
        Assert.Equal(2, FL2LCom.Ktime)
    End Sub

    <Fact>
    Public Sub AnimationMovesTheMarkersAndShowsTheTime()
        Dim pos7 As FL2LPos7 = Show(Of FL2LPos7)("channel2", "2", 1.0F)
        Assert.Contains("時間＝ 1", pos7.Label1.Text)
        Dim first As Integer = Field(Of Integer(,))(pos7, "NPflow")(1, 1)
        ' Markers are sampled while the animation runs, 20 frames of 0.02 s.
        pos7.TextBox2.Text = "20" : pos7.TextBox1.Text = "0.02"
        Dim seen As Integer = first
        Dim tm As New Timer With {.Interval = 100}
        ' Button2 is disabled while the animation runs, so only frames from mid-run are sampled.
        AddHandler tm.Tick, Sub() If Not pos7.Button2.Enabled Then seen = Math.Max(seen, Field(Of Integer(,))(pos7, "NPflow")(1, 1))
        tm.Start()
        ' The run ends with a message box, which Answer accepts.
        Assert.Equal({"アニメーションが終了しました！"}, Answer(Sub() pos7.Button1.PerformClick()))
        tm.Stop()
        Assert.Equal(0, first)
        Assert.True(seen > first)
        ' With no wait the frames are drawn all the same: the last one is on the picture.
        pos7.TextBox2.Text = "6" : pos7.TextBox1.Text = "0"
        Answer(Sub() pos7.Button1.PerformClick())
        Dim pic As Bitmap = CType(pos7.PictureBox1.Image, Bitmap)
        Assert.Equal(Color.White.ToArgb(), pic.GetPixel(pic.Width - 5, pic.Height - 5).ToArgb())
        DragFrameAndPan(pos7, pos7.PictureBox1)
    End Sub

    <Fact>
    Public Sub PrintButtonsPrintAPage()
        ' The PDF folder in the user profile is counted first, so that older files do not count.
        Dim pdfs As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        IO.Directory.CreateDirectory(pdfs)
        Dim before As Integer = IO.Directory.GetFiles(pdfs).Length
        Show(Of FL2LPos6)("channel", "", 1.0F).Button1.PerformClick()
        Show(Of FL2LPos7)("channel", "", 1.0F).Button6.PerformClick()
        ' The PDF printer writes the pages a moment after the jobs are sent.
        For i As Integer = 1 To 60
            If IO.Directory.GetFiles(pdfs).Length >= before + 2 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.Equal(before + 2, IO.Directory.GetFiles(pdfs).Length)
    End Sub

    <Fact>
    Public Sub MenuAndTracerRefuseWhatTheyCannotUse()
        Dim pos5 As New FL2LPos5
        pos5.Show()
        ' With Nflow 0 the form refuses before reading any file.
        Assert.Equal({"流跡線の始点がありません！"}, Answer(Sub() pos5.Button1.PerformClick()))
        FL2LCom.DfileInput2U(Stub("channel.dat"))
        FL2LCom.Nflow = 1
        ' The structure file given as the result never has the marker line, so the read fails.
        FL2LCom.Fy = Stub("channel.dat")
        Assert.Equal({"FlowLiq結果ファイルを読み込めません！"}, Answer(Sub() pos5.Button1.PerformClick()))
        ' The refusal keeps FL2LPos5 open.
        Assert.False(pos5.IsDisposed)
        pos5.Dispose()
        Dim said As List(Of String) = Nothing
        said = Answer(Sub() Show(Of FL2LPos6)("channel", "", 2.5F))
        Assert.Equal("流跡線1の始点が構造内に存在しません！", said(0))
    End Sub
End Class
