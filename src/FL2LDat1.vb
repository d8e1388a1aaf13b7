''' <summary>
''' Windows form that collects a title, a structure file, a result file and either a manual
''' flow-line count or one of two automatic modes, and turns them into flow-line start points held
''' in the shared FL2LCom state. Load copies the current count and mode into Nflowb and KindFLSetb,
''' which SpecSet later compares against to raise KdataChange. Button1 runs SpecSet, reads the
''' structure file and, in the automatic modes, FLSetData, which reads the result file into Tfp and
''' KFLpoint, drops nodes on shared or unmarked sides, thins the rest by Nskip and fills the start
''' arrays. Button4 and Button5 pick files, with the FileOk handler setting KfileOK so a cancelled
''' dialog changes nothing.
''' </summary>
Public Class FL2LDat1

#Region "変数の定義"
    ''' <summary>
    ''' Per-node flag, indexed 1 to Npoint: 1 keeps the node as a flow-line start candidate, 0 drops
    ''' it. CfileInputIVU also uses -1 for a short time. FLSetData sizes this with ReDim before
    ''' either reader fills it.
    ''' </summary>
    Dim KFLpoint() As Integer

#End Region

#Region "Setting of additional flow line data"
    ''' <summary>
    ''' Called by SpecSet only when the manual count Nflow has grown past Nflowb. The first Nflowb
    ''' start entries are kept and the new tail is zero. For example, Nflowb=3 and Nflow=5 keep
    ''' entries 1 to 3 and leave 4 and 5 as 0.
    ''' </summary>
    Private Sub ADatSet()
        Dim II As Integer
        Dim NPstartd(), KFcolord() As Integer
        Dim Xstartd(), Ystartd() As Single

        ReDim NPstartd(FL2LCom.Nflowb), KFcolord(FL2LCom.Nflowb)
        ReDim Xstartd(FL2LCom.Nflowb), Ystartd(FL2LCom.Nflowb)
        For II = 1 To FL2LCom.Nflowb
            NPstartd(II) = FL2LCom.NPstart(II)
            KFcolord(II) = FL2LCom.KFcolor(II)
            Xstartd(II) = FL2LCom.Xstart(II)
            Ystartd(II) = FL2LCom.Ystart(II)
        Next II

        ' ReDim without Preserve clears the arrays, so the old entries must be copied out first
        ' and written back afterwards.
        ReDim FL2LCom.KFcolor(FL2LCom.Nflow)
        ReDim FL2LCom.NPstart(FL2LCom.Nflow)
        ReDim FL2LCom.Xstart(FL2LCom.Nflow)
        ReDim FL2LCom.Ystart(FL2LCom.Nflow)
        For II = 1 To FL2LCom.Nflowb
            FL2LCom.NPstart(II) = NPstartd(II)
            FL2LCom.KFcolor(II) = KFcolord(II)
            FL2LCom.Xstart(II) = Xstartd(II)
            FL2LCom.Ystart(II) = Ystartd(II)
        Next II
    End Sub
#End Region

#Region "2D calculation and Reading of the result file (flow type)"
    ''' <summary>
    ''' Reads a result file for the viscous case. It clears KFLpoint, reads two values per node into
    ''' Tfp, then scans the element-side table and marks the three nodes of each side whose sixth
    ''' field is negative.
    ''' </summary>
    Private Sub CfileInput2U(ByVal fxx As String)
        Dim II, NP, I As Integer
        Dim KPF(3) As Integer
        Dim Fxstr, Cbuf() As String
        Dim fr As System.IO.StreamReader

        For II = 1 To FL2LCom.Npoint
            KFLpoint(II) = 0
        Next II

        'Read file
        fr = New System.IO.StreamReader(fxx)
        Try
            'Mstat: 0...Data from Go-3D; 1...Data from Go-2D, NS
            If FL2LCom.Mstat = 0 Then
                ' Skips ahead to the section marker line. A missing marker raises
                ' EndOfStreamException, which the caller in Button1 reports as an unreadable
                ' result file.
                Do
                    Fxstr = fr.ReadLine
                    If Fxstr Is Nothing Then Throw New System.IO.EndOfStreamException()
                Loop Until Fxstr = "＊＊ 速度・圧力等の出力 ＊＊"
                ' Skips the column header that follows the marker.
                Fxstr = fr.ReadLine
                For NP = 1 To FL2LCom.Npoint
                    ' Node NP owns the Tfp pair 2NP-1 and 2NP. For example, NP=4 writes Tfp(7) and
                    ' Tfp(8).
                    II = NP * 2 - 1
                    Fxstr = fr.ReadLine
                    Cbuf = Fxstr.Split(","c)
                    FL2LCom.Tfp(II) = CSng(Cbuf(1))
                    FL2LCom.Tfp(II + 1) = CSng(Cbuf(2))
                Next NP
            Else
                Do
                    Fxstr = fr.ReadLine
                    Cbuf = Fxstr.Split(","c)
                Loop Until Cbuf(0) = "＜時間メッシュ番号、時間＞" AndAlso CInt(Cbuf(1)) = 1
                ' Two lines after the time-step-1 record come before the node rows.
                Fxstr = fr.ReadLine
                Fxstr = fr.ReadLine
                For NP = 1 To FL2LCom.Npoint
                    II = NP * 2 - 1
                    Fxstr = fr.ReadLine
                    Cbuf = Fxstr.Split(","c)
                    FL2LCom.Tfp(II) = CSng(Cbuf(1))
                    FL2LCom.Tfp(II + 1) = CSng(Cbuf(2))
                Next NP
            End If
            Do
                Fxstr = fr.ReadLine
                ' A file without the section ends here instead of reading on forever.
                If Fxstr Is Nothing Then Throw New System.IO.EndOfStreamException()
            Loop Until Fxstr = "＊＊ 要素辺の流出入量の出力 ＊＊"
            Fxstr = fr.ReadLine

            Do
                Fxstr = fr.ReadLine
                Cbuf = Fxstr.Split(","c)
                ' A first field of seven or more characters is taken as the end of the side table.
                If Len(Cbuf(0)) >= 7 Then Exit Do
                For I = 1 To 3
                    KPF(I) = CInt(Cbuf(I))
                Next I
                ' Fields 1 to 3 are the side's two end nodes and its middle node. A negative field
                ' 5 flags all three.
                If CSng(Cbuf(5)) < 0 Then
                    For I = 1 To 3
                        KFLpoint(KPF(I)) = 1
                    Next I
                End If
            Loop
        Finally
            fr.Close()
        End Try

    End Sub
#End Region

#Region "3D calculation and Reading of the result file (non-viscous-flow type)"
    ''' <summary>
    ''' Non-viscous reader. It fills Tfp from fields 2 and 3 of each node row and marks nodes of
    ''' negatively signed sides as the viscous reader does. It then keeps only marked nodes that
    ''' also appear in Nrest or on a Kpflux side. It relies on FLSetData's ReDim for a zeroed
    ''' KFLpoint.
    ''' </summary>
    Private Sub CfileInputIVU(ByVal fxx As String)

        Dim II, I, NP As Integer
        Dim KPF(3) As Integer
        Dim Fxstr, Cbuf() As String
        Dim fr As System.IO.StreamReader

        fr = New System.IO.StreamReader(fxx)
        Try
            Do
                Fxstr = fr.ReadLine
                ' A file without the section ends here instead of reading on forever.
                If Fxstr Is Nothing Then Throw New System.IO.EndOfStreamException()
            Loop Until Fxstr = "＊＊ 節点の結果出力 ＊＊"
            Fxstr = fr.ReadLine
            For NP = 1 To FL2LCom.Npoint
                II = NP * 2 - 1
                Fxstr = fr.ReadLine
                Cbuf = Fxstr.Split(","c)
                FL2LCom.Tfp(II) = CSng(Cbuf(2))
                FL2LCom.Tfp(II + 1) = CSng(Cbuf(3))
            Next NP
            Do
                Fxstr = fr.ReadLine
                If Fxstr Is Nothing Then Throw New System.IO.EndOfStreamException()
            Loop Until Fxstr = "＊＊ 要素辺の流出入量の出力 ＊＊"
            Fxstr = fr.ReadLine
            Do
                Fxstr = fr.ReadLine
                Cbuf = Fxstr.Split(","c)
                If Len(Cbuf(0)) >= 7 Then Exit Do
                For I = 1 To 3
                    KPF(I) = CInt(Cbuf(I))
                Next I
                If CSng(Cbuf(5)) < 0 Then
                    For I = 1 To 3
                        KFLpoint(KPF(I)) = 1
                    Next I
                End If
            Loop
        Finally
            fr.Close()
        End Try

        ' Marked nodes listed in Nrest or Kpflux move from 1 to -1.
        If FL2LCom.Nbound > 0 Then
            For II = 1 To FL2LCom.Nbound
                NP = FL2LCom.Nrest(II)
                If KFLpoint(NP) > 0 Then KFLpoint(NP) = -1
            Next II
        End If
        If FL2LCom.Nflux > 0 Then
            For II = 1 To FL2LCom.Nflux
                For I = 1 To 3
                    NP = FL2LCom.Kpflux(II, I)
                    If KFLpoint(NP) > 0 Then KFLpoint(NP) = -1
                Next I
            Next II
        End If
        ' Maps -1 to 1 and everything else to 0. For example, node 12 on a negative side and in
        ' Nrest goes 1, then -1, then 1. Node 13 on a negative side but in neither list goes 1,
        ' then 0.
        For II = 1 To FL2LCom.Npoint
            If KFLpoint(II) < 0 Then
                KFLpoint(II) = 1
            Else
                KFLpoint(II) = 0
            End If
        Next II

    End Sub
#End Region

#Region "Setting of flow line data"
    ''' <summary>
    ''' Builds the automatic start-point list. The order matters: the arrays are sized, the file is
    ''' read, shared sides are found, boundary nodes are filtered, mid-side nodes are optionally
    ''' dropped, the list is thinned and then written out. IncVisc=0 uses CfileInputIVU. Any other
    ''' value calls CfileIn1U and then CfileInput2U on the same file.
    ''' </summary>
    Public Sub FLSetData()
        Dim II, NQ, NP, NE, NLoop, I, iCheck As Integer

        ' These must be sized before the readers run, because the readers index them directly.
        ReDim FL2LCom.Tfp(2 * FL2LCom.Npoint)
        ReDim KFLpoint(FL2LCom.Npoint)
        If FL2LCom.IncVisc = 0 Then
            CfileInputIVU(FL2LCom.Fy)
        Else
            FL2LCom.CfileIn1U(FL2LCom.Fy)
            CfileInput2U(FL2LCom.Fy)
        End If

        ReDim FL2LCom.KdrawElem(FL2LCom.Nelem)
        ReDim FL2LCom.KSelem(FL2LCom.Nelem, 4)
        Dim KPB() As Integer
        ReDim KPB(FL2LCom.Npoint)
        For NE = 1 To FL2LCom.Nelem
            FL2LCom.KdrawElem(NE) = 1
        Next NE
        ' Runs over every element. A side matched with another element's side is marked 1 in
        ' KSelem. Unmatched sides stay 0.
        InnerCheckS(1, FL2LCom.Nelem)

        'Arranging checking side
        For NE = 1 To FL2LCom.Nelem
            ' An unmatched side whose three nodes are all candidates is marked -1, so the next
            ' loop leaves its nodes alone.
            For I = 1 To 4
                If FL2LCom.KSelem(NE, I) = 0 Then
                    SideSet(NE, I, FL2LCom.KsidePoint)
                    iCheck = 0
                    For II = 1 To 3
                        NP = FL2LCom.KsidePoint(II)
                        If KFLpoint(NP) = 0 Then
                            iCheck = 1
                            Exit For
                        End If
                    Next II
                    If iCheck = 0 Then
                        FL2LCom.KSelem(NE, I) = -1
                    End If
                End If
            Next I
        Next NE
        ' Sides still at 0 have at least one non-candidate node. Every node on such a side is
        ' flagged in KPB.
        For NE = 1 To FL2LCom.Nelem
            For I = 1 To 4
                If FL2LCom.KSelem(NE, I) = 0 Then
                    SideSet(NE, I, FL2LCom.KsidePoint)
                    For II = 1 To 3
                        NP = FL2LCom.KsidePoint(II)
                        KPB(NP) = -1
                    Next II
                End If
            Next I
        Next NE

        'Initialization of check point data
        For II = 1 To FL2LCom.Npoint
            ' Removes candidates that lie on a flagged side.
            If KFLpoint(II) = 1 And KPB(II) = -1 Then
                KFLpoint(II) = 0
            End If
        Next II

        'KindFLSet=1: Avoid 4-8 points for calculation
        If FL2LCom.KindFLSet = 1 Then
            For NE = 1 To FL2LCom.Nelem
                ' Local nodes 2, 4, 6 and 8 are the middle nodes of sides under SideSet's
                ' numbering.
                For II = 2 To 8 Step 2
                    NP = FL2LCom.NNelem(NE, II)
                    KFLpoint(NP) = 0
                Next II
            Next NE
        End If

        ' Starting NLoop at Nskip keeps node 1, then drops the next Nskip nodes, and repeats. With
        ' Nskip=2, nodes 1, 4, 7 and so on survive. The count runs over all node numbers, not only
        ' candidates.
        NLoop = FL2LCom.Nskip
        For II = 1 To FL2LCom.Npoint
            NLoop += 1
            If NLoop > FL2LCom.Nskip Then
                NLoop = 0
            Else
                KFLpoint(II) = 0
            End If
        Next II

        'Setting of start flow lines
        FL2LCom.Nflow = 0
        For II = 1 To FL2LCom.Npoint
            If KFLpoint(II) > 0 Then FL2LCom.Nflow += 1
        Next II
        ReDim FL2LCom.KFcolor(FL2LCom.Nflow)
        ReDim FL2LCom.NPstart(FL2LCom.Nflow)
        ReDim FL2LCom.Xstart(FL2LCom.Nflow)
        ReDim FL2LCom.Ystart(FL2LCom.Nflow)
        NQ = 0
        For II = 1 To FL2LCom.Npoint
            If KFLpoint(II) > 0 Then
                NQ += 1
                ' Colours cycle 1 to 10. NQ=10 gives 10, NQ=11 gives 1 and NQ=23 gives 3.
                NLoop = NQ Mod 10
                If NLoop = 0 Then NLoop = 10
                FL2LCom.KFcolor(NQ) = NLoop
                FL2LCom.NPstart(NQ) = II
                FL2LCom.Xstart(NQ) = FL2LCom.X(II)
                FL2LCom.Ystart(NQ) = FL2LCom.Y(II)
            End If
        Next II

    End Sub
#End Region

#Region "Checking of intersection of sides"
    ''' <summary>
    ''' Compares every side of each drawn element from k1 to k2 with the sides of later elements,
    ''' passing only the end nodes to NumCheck. A pair for which NumLk comes back as 1 is marked 1
    ''' in both KSelem and the local KSCV. Each side therefore matches at most one other side and is
    ''' skipped afterwards. The work grows with the square of the element count.
    ''' </summary>
    Private Sub InnerCheckS(ByVal k1 As Integer, ByVal k2 As Integer)

        ' Ks2 holds the second side so that KsidePoint, which holds the first side, survives the
        ' inner loop.
        Dim Ks2(3), KSCV(,), NumLk As Integer
        Dim KchSide, KchElem, KNumb, KbufA1, KbufA2, KbufB1, KbufB2, I, J As Integer

        'Initial setting
        ReDim KSCV(FL2LCom.Nelem, 4)

        'Checking of internal collision of sides in one area
        For KchElem = k1 To k2 - 1
            If FL2LCom.KdrawElem(KchElem) > 0 Then
                For I = 1 To 4
                    If KSCV(KchElem, I) = 0 Then
                        SideSet(KchElem, I, FL2LCom.KsidePoint)
                        KchSide = 0
                        KbufA1 = FL2LCom.KsidePoint(1)
                        KbufA2 = FL2LCom.KsidePoint(3)
                        For KNumb = KchElem + 1 To k2
                            'KNumb is number in checking area
                            If FL2LCom.KdrawElem(KNumb) > 0 Then
                                For J = 1 To 4
                                    If KSCV(KNumb, J) = 0 Then
                                        SideSet(KNumb, J, Ks2)
                                        KbufB1 = Ks2(1)
                                        KbufB2 = Ks2(3)
                                        ' Only the side's first and third nodes, its two ends, are
                                        ' compared.
                                        FL2LCom.NumCheck(NumLk, KbufA1, KbufA2, KbufB1, KbufB2)
                                        If NumLk = 1 Then
                                            KchSide = 1
                                            FL2LCom.KSelem(KchElem, I) = 1
                                            FL2LCom.KSelem(KNumb, J) = 1
                                            KSCV(KchElem, I) = 1
                                            KSCV(KNumb, J) = 1
                                            Exit For
                                        End If
                                    End If
                                Next J
                                If KchSide = 1 Then Exit For
                            End If
                        Next KNumb
                    End If
                Next I
            End If
        Next KchElem

    End Sub
#End Region

#Region "Side setting at kbuf"
    ''' <summary>
    ''' Side k of an eight-node element uses local nodes 2k-1, 2k and 2k+1, with 9 wrapping to 1.
    ''' For example, k=2 gives 3, 4 and 5, and k=4 gives 7, 8 and 1. These are then mapped to global
    ''' node numbers through NNelem, and kbuf must have room for index 3.
    ''' </summary>
    Private Sub SideSet(ByVal ie As Integer, ByVal k As Integer, ByRef kbuf() As Integer)
        Dim I As Integer

        Dim kbufx As Integer
        kbufx = 2 * k - 1
        kbuf(1) = kbufx
        kbuf(2) = kbufx + 1
        kbufx = kbufx + 2
        If kbufx > 8 Then kbufx = 1
        kbuf(3) = kbufx
        For I = 1 To 3
            kbuf(I) = FL2LCom.NNelem(ie, kbuf(I))
        Next I

    End Sub
#End Region

#Region "Setting of special data for flow line output"
    ''' <summary>
    ''' Copies the form fields into FL2LCom and sets KdataChange when the title, count or file names
    ''' differ from what was stored. It returns ic=0 on success and ic=1 when the user declines the
    ''' mode change or a file cannot be opened.
    ''' </summary>
    Private Sub SpecSet(ByRef ic As Integer)
        Dim Ftbuf, Fnbuf As String
        Dim K As Integer

        Ftbuf = FL2LCom.Title
        FL2LCom.Title = Me.TextBox1.Text
        If Ftbuf <> FL2LCom.Title Then FL2LCom.KdataChange = 1
        'Temporal setting because DatSet1 is not executed
        If Me.RadioButton1.Checked = True Then
            FL2LCom.KindFLSet = 0
            ' Val gives 0 for text that is not a number, so such input ends up as one flow line.
            FL2LCom.Nflow = CInt(Val(Me.TextBox2.Text))
            If FL2LCom.Nflow < 1 Then FL2LCom.Nflow = 1
            If FL2LCom.Nflowb <> FL2LCom.Nflow Then FL2LCom.KdataChange = 1
            If FL2LCom.Nflow > FL2LCom.Nflowb Then ADatSet()
        Else
            If Me.RadioButton2.Checked = True Then
                FL2LCom.KindFLSet = 1
            Else
                FL2LCom.KindFLSet = 2
            End If
            ' Confirmation is asked only when switching from manual mode that already had lines.
            ' Answering No returns ic=1 and leaves the mode, Nskip and the file names unchanged.
            If FL2LCom.KindFLSetb = 0 And FL2LCom.Nflowb > 0 Then
                Ftbuf = "流跡線数を自動設定に変更してよいですか？"
                If MsgBox(Ftbuf, MsgBoxStyle.YesNo, "自動設定の確認") <> MsgBoxResult.Yes Then
                    FL2LCom.KindFLSet = 0
                    ic = 1
                    Exit Sub
                End If
            End If
            ' Nskip is read only in the automatic modes.
            FL2LCom.Nskip = CInt(Val(Me.TextBox5.Text))
        End If
        Ftbuf = FL2LCom.Fstruct
        FL2LCom.Fstruct = Me.TextBox3.Text
        If Ftbuf <> FL2LCom.Fstruct Then FL2LCom.KdataChange = 1
        Ftbuf = FL2LCom.Fy
        FL2LCom.Fy = Me.TextBox4.Text
        If Ftbuf <> FL2LCom.Fy Then FL2LCom.KdataChange = 1

        'Checking of files
        For K = 1 To 2
            If K = 1 Then
                Fnbuf = FL2LCom.Fstruct
            Else
                Fnbuf = FL2LCom.Fy
            End If
            ' ic is reset for each file, so after both checks it reflects the result file unless
            ' the structure file already failed.
            ic = 0
            Try
                ' Opening and closing the file only tests that it can be read. Any exception
                ' counts as a bad file.
                Dim NF As Integer = FreeFile()
                FileOpen(NF, Fnbuf, OpenMode.Input)
                FileClose(NF)
            Catch e As Exception 'File open error!
                If K = 1 Then
                    Ftbuf = "FlowLiq構造ファイルが間違っています！"
                Else
                    Ftbuf = "FlowLiq結果ファイルが間違っています！"
                End If
                MsgBox(Ftbuf, MsgBoxStyle.OkOnly, "入力エラー")
                ic = 1
            End Try
            ' When the structure file fails, the result file is not checked, so only one message
            ' appears.
            If K = 1 And ic > 0 Then Exit For
        Next K
        ' Makes the new manual count the baseline for the next comparison.
        If FL2LCom.KindFLSet = 0 Then FL2LCom.Nflowb = FL2LCom.Nflow

    End Sub
#End Region

#Region "Buttons and files and so on"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim KTbuf As Integer
        Dim Title As String = ""
        Dim ic As Integer
        Dim kerr As Integer

        SpecSet(ic)
        If ic = 0 Then
            ' A non-empty form title is saved here and restored after the structure file is read,
            ' so it wins over any title set while reading.
            If FL2LCom.Title <> "" Then
                KTbuf = 1
                Title = FL2LCom.Title
            Else
                KTbuf = 0
            End If
            kerr = 0
            Try
                Call FL2LCom.DfileInput2U(FL2LCom.Fstruct)
            Catch ex As Exception
                kerr = -1
            End Try
            If kerr < 0 Then
                FL2LCom.KfileOK = 0
                MsgBox("構造データファイルを読み込めません！", MsgBoxStyle.OkOnly, "ファイルエラー")
                Exit Sub
            End If
            If KTbuf > 0 Then FL2LCom.Title = Title
            ' In manual mode the start arrays prepared by SpecSet and ADatSet are passed on
            ' unchanged.
            If FL2LCom.KindFLSet > 0 Then
                Try
                    FLSetData()
                Catch ex As Exception
                    MsgBox("FlowLiq結果ファイルを読み込めません！", MsgBoxStyle.OkOnly, "ファイルエラー")
                    Exit Sub
                End Try
                ' Clearing Fm makes Button3 derive a fresh save name from the structure file.
                FL2LCom.Fm = ""
                FL2LCom.KdataChange = 1
                FL2LCom.Nflowb = FL2LCom.Nflow
            End If

            'Drawing of data & Setting of flow line data
            Dim FL2LDat2 As New FlowLine.FL2LDat2
            FL2LDat2.Show()
            Me.Close()
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Title As String = ""
        Dim ic As Integer

        SpecSet(ic)
        If ic > 0 Then Exit Sub
        If MsgBox("ファイルへ保存しますか？", MsgBoxStyle.YesNo, "ファイル保存") = MsgBoxResult.Yes Then
            ' The default save name is the FileName result for Fstruct with "L.dat" appended. It
            ' is set only when no name exists yet.
            If FL2LCom.Fm = "" And FL2LCom.Fstruct <> "" Then
                FL2LCom.FileName(FL2LCom.Fstruct, Title)
                FL2LCom.Fm = Title & "L.dat"
            End If
            FL2LCom.InOut = 1
            Dim AnalDat6 As New FlowLine.AnalDat6
            AnalDat6.Show()
            Me.Close()
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Fstruct As String = ""

        FL2LCom.Fstruct = TextBox3.Text
        'Call the openfile dialog
        FL2LCom.KfileOK = 0
        OpenFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.FileName = FL2LCom.Fstruct
        OpenFileDialog1.ShowDialog()
        If FL2LCom.KfileOK > 0 Then
            FL2LCom.Fstruct = OpenFileDialog1.FileName
            TextBox3.Text = FL2LCom.Fstruct
            If FL2LCom.Fstruct <> "" Then
                FL2LCom.FileName(FL2LCom.Fstruct, Fstruct)
                ' Suggests a result file with the structure file's name and ".rep".
                TextBox4.Text = Fstruct & ".rep"
            End If
        End If

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        FL2LCom.Fy = TextBox4.Text
        'Call the openfile dialog
        FL2LCom.KfileOK = 0
        OpenFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.rep)|*.rep"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.FileName = FL2LCom.Fy
        OpenFileDialog1.ShowDialog()
        If FL2LCom.KfileOK > 0 Then
            FL2LCom.Fy = OpenFileDialog1.FileName
            TextBox4.Text = FL2LCom.Fy
        End If
    End Sub
#End Region

    Private Sub FL2LDat1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Fnbuf As String

        ' Records the current count and mode as the baseline SpecSet compares against.
        FL2LCom.Nflowb = FL2LCom.Nflow
        FL2LCom.KindFLSetb = FL2LCom.KindFLSet
        ' Existing flow lines make manual mode the initial selection.
        If FL2LCom.Nflow > 0 Then FL2LCom.KindFLSet = 0
        Fnbuf = ""
        Me.TextBox1.Text = FL2LCom.Title
        Me.TextBox2.Text = LTrim(Str(FL2LCom.Nflow))
        Me.TextBox3.Text = FL2LCom.Fstruct
        Me.TextBox4.Text = FL2LCom.Fy
        Me.TextBox5.Text = Str(FL2LCom.Nskip)
        ' Fills in a default result name derived from the structure file when none is set.
        If FL2LCom.Fstruct <> "" And FL2LCom.Fy = "" Then
            FL2LCom.FileName(FL2LCom.Fstruct, Fnbuf)
            FL2LCom.Fy = Fnbuf & ".rep"
            Me.TextBox4.Text = FL2LCom.Fy
        End If
        If FL2LCom.KindFLSet = 0 Then
            Me.RadioButton1.Checked = True
        ElseIf FL2LCom.KindFLSet = 1 Then
            Me.RadioButton2.Checked = True
        ElseIf FL2LCom.KindFLSet = 2 Then
            Me.RadioButton3.Checked = True
        End If
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        FL2LCom.KfileOK = 1
    End Sub

End Class
