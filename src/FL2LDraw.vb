''' <summary>
''' Draws a mesh of eight-node elements, plus circles at flow-line start points, into an off-screen
''' bitmap shown in PictureBox1, and lets the user pan, wheel-zoom, zoom to a dragged rectangle,
''' pick an element and step back through earlier views. Full drawing goes through InitDrawExe or
''' ReDrawExe into DrawExecute. DrawExecute reads the controls through ParamInp, draws, and then
''' records the view in history slots 0 to 8, which Button5 steps back through. Panning and wheel
''' zoom only repaint the cached bitmap using the offset Xmove/Ymove and the factor DrawRatio. Mouse
''' positions are mapped back through that offset and factor before MouseCalc turns them into model
''' coordinates. InitFlag 0 asks the next draw to refit the axis range to the visible elements.
''' </summary>
Public Class FL2LDraw
    ''' <summary>
    ''' Every full draw paints into this bitmap, and pan and zoom only blit scaled copies of it, so
    ''' it is recreated whenever the picture box changes size.
    ''' </summary>
    Dim PicImage As Bitmap 'PictureBox1内の原画像保存用'
    ''' <summary>
    ''' 0 makes DrawExecute call AxisCheck to refit the axis limits. InitDrawExe sets it to 1, and
    ''' ResizeEnd does nothing while it is 0 or less.
    ''' </summary>
    Dim InitFlag As Integer
    ''' <summary>
    ''' Nonzero draws the flow-line start circles; ParamDisp and ParamInp mirror it through
    ''' RadioButton3 and RadioButton4.
    ''' </summary>
    Dim KdispBound As Integer
    ''' <summary>
    ''' 1 after a left press and 2 once a dashed frame is on screen, so the next move knows it must
    ''' first erase the old frame.
    ''' </summary>
    Dim KmouseDrag As Integer
    Dim KspecR As Integer 'ユーザー定義座標のr=一定スライス%%%
    ''' <summary>
    ''' Slot that the next DrawExecute writes. Actions that should be undoable increment it before
    ''' drawing, and Button5 decrements it to reach the previous view.
    ''' </summary>
    Dim Nstore As Integer
    ''' <summary>
    ''' Screen scale of PicImage. Each wheel step multiplies it by 1.1 or 0.9, and InitDrawExe
    ''' resets it to 1.
    ''' </summary>
    Dim DrawRatio As Single
    ''' <summary>
    ''' Middle-button press point (Xm0, Ym0) and the last point drawn while dragging (Xm1, Ym1).
    ''' </summary>
    Dim Xm0, Ym0, Xm1, Ym1 As Single
    ''' <summary>
    ''' Xmb/Ymb hold the latest left-button point. Xmove/Ymove give the pixel offset at which the
    ''' scaled bitmap is painted.
    ''' </summary>
    Dim Xmb, Ymb, Xmove, Ymove As Single
    Dim Xma, Yma As Single '左ボタンを押した点'
    Dim XYfocus As Rectangle
    ''' <summary>
    ''' These history arrays, indexed 0 to 8, each hold one saved view per slot: element range,
    ''' numbering flag, picked element, font size, slice setting and start-point flag.
    ''' </summary>
    Dim KdispBStore(8) As Integer
    Dim KdispStore(8) As Integer
    ''' <summary>
    ''' Visibility flags per slot and element, reallocated as (8, Nelem) whenever DrawExecute sees
    ''' KmouseDchange positive.
    ''' </summary>
    Dim KdrawStore(,) As Integer
    Dim KE1Store(8) As Integer
    Dim KE2Store(8) As Integer
    Dim KmouseEStore(8) As Integer
    Dim KRStore(8) As Integer 'ユーザー定義座標のr=%%%
    Dim KsideLoad(,) As Integer
    Dim KsizeStore(8) As Integer


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Printing happens in PrintDocument1_PrintPage, which uses the image currently in
        ' PictureBox1.
        PrintDocument1.Print()
        Application.DoEvents()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Shows elements 1..Nelem, and InitFlag 0 makes the axis range fit them. KspecR 0 ends the
        ' rectangle zoom's -1.
        KspecR = 0
        KE1 = 1
        KE2 = Nelem
        Dim J As Integer
        For J = 1 To Nelem
            KdrawElem(J) = 1
        Next
        ' A new slot keeps the previous view available to Button5.
        Nstore = Nstore + 1
        InitFlag = 0
        InitDrawExe()
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Redraws with the current control settings into a new slot; InitFlag stays 1, so the axis
        ' range is kept.
        Nstore = Nstore + 1
        InitDrawExe()
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Nstore is the slot of the view on screen, so after the decrement it points at the
        ' previous view. DrawExecute then rewrites that same slot. At slot 0 the button does
        ' nothing.
        If Nstore > 0 Then
            Nstore = Nstore - 1
            Dim J As Integer
            KE1 = KE1Store(Nstore)
            KE2 = KE2Store(Nstore)
            KnumDisp = KdispStore(Nstore)
            KmouseElem = KmouseEStore(Nstore)
            KnumSize = KsizeStore(Nstore)
            KspecR = KRStore(Nstore)
            KdispBound = KdispBStore(Nstore)
            ' This must come before drawing, because DrawExecute reads font size and flags back
            ' from the controls through ParamInp and would otherwise overwrite the restored
            ' values.
            ParamDisp()
            ' Only the restored range's flags are copied back; elements outside KE1..KE2 keep
            ' their current flags.
            For J = KE1 To KE2
                KdrawElem(J) = KdrawStore(Nstore, J)
            Next J
            InitFlag = 0
            InitDrawExe()
        End If
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If Kscreen = 0 Then
            Kscreen = 1
        Else
            Kscreen = 0
        End If
        ' The new Kscreen value is set before OptFileOut is called.
        Call OptFileOut()
        If Kscreen = 0 Then
            Me.DesktopBounds = Screen.PrimaryScreen.WorkingArea()
            PictureBox1.Size = New Drawing.Size(Me.ClientSize.Width - 232, Me.ClientSize.Height - 104)
        Else
            Me.SetDesktopBounds(0, 0, 848, 595)
            PictureBox1.Size = New Drawing.Size(600, 450)
        End If
        ' The margins must follow the new box size before the bitmap is rebuilt. InitFlag is left
        ' unchanged, so the existing axis range is drawn into the new area.
        Call DrawAreaSet()
        PicImage = New System.Drawing.Bitmap(Me.PictureBox1.Width, PictureBox1.Height)
        InitDrawExe()
    End Sub
    Private Sub DrawAreaSet()
        Xlower = 40 'マージンを40ポイントに設定'
        ' For a 600x450 box the drawing area spans x 40..560 and y 40..410.
        Xupper = PictureBox1.Width - 40
        Ylower = 40
        Yupper = PictureBox1.Height - 40
    End Sub
    Private Sub DrawExecute(ByRef gr As System.Drawing.Graphics)
        ' A positive KmouseDchange (set on Load) sizes the history for the current element count
        ' and restarts it at slot 0, dropping all older views.
        If KmouseDchange > 0 Then
            ReDim KdrawStore(8, Nelem)
            Nstore = 0
            KmouseDchange = 0
        End If
        Call ParamInp()
        ' Val returns 0 for empty or non-numeric text, so such input falls back to size 8.
        If KnumSize < 1 Then KnumSize = 8
        ' The bold number font is 1.2 times the label size, rounded: 8 gives CInt(10.1) = 10.
        KnumSb = CInt(KnumSize * 1.2 + 0.5)
        Dim Str1 As String
        Dim J, Jnn, K, M1, M2, Ki As Integer
        Dim X8, Y8, X9, Y9 As Single
        Dim Xd, Yd, Scal1, Scal2, Xctr, Yctr As Single
        Dim fontRef As New Drawing.Font("ＭＳ ゴシック", KnumSize)
        Dim fontNo As New Drawing.Font("ＭＳ ゴシック", KnumSb, Drawing.FontStyle.Bold)
        Dim fontTitle As New Drawing.Font("ＭＳ ゴシック", 10)
        Dim brsFore As Brush = New SolidBrush(Drawing.Color.Black)
        Dim Pn As New Pen(Color.Blue)
        '解析点と境界条件点の描画'
        Scal1 = gr.DpiX
        ' Xctr and Yctr hold the drawing-area width and height, not a centre; DrawScale receives
        ' them with the DPI values.
        Scal2 = gr.DpiY
        Xctr = Xupper - Xlower
        Yctr = Yupper - Ylower
        K = KspecR
        ' KspecR is -1 after a rectangle zoom, which suppresses this line.
        If Ntype = 4 And K >= 0 Then CenterLine(gr, Kaxis)
        If InitFlag = 0 Then
            Xd = 1.2 '20%%%'
            Call AxisCheck(K, KE1, KE2, Xd, XaxisMin, XaxisMax, YaxisMin, YaxisMax)
        End If

        Call DrawScale(Kaxis, Scal1, Scal2, Xctr, Yctr, XaxisMin, XaxisMax, YaxisMin, YaxisMax)

        If Ntype < 4 Then
            Str1 = "X座標 " + Str(XaxisMin) + "～" + Str(XaxisMax)
            Str1 = Str1 + "    Y座標 " + Str(YaxisMin) + "～" + Str(YaxisMax)
        Else
            Str1 = "R座標 " + Str(XaxisMin) + "～" + Str(XaxisMax)
            Str1 = Str1 + "    Z座標 " + Str(YaxisMin) + "～" + Str(YaxisMax)
        End If

        ' The note is added when Kaxis is positive, the case where MouseCalc also swaps the screen
        ' axes.
        If Kaxis > 0 Then Str1 = Str1 + "      ＜右直角回転で表示＞"
        gr.DrawString(Str1, fontTitle, brsFore, 10, 10)

        ' Each visible element's outline runs from node 8 through nodes 1 to 8, so the first
        ' segment closes the loop. The label point is the mean of the eight raw node coordinates,
        ' transformed after averaging.
        For J = KE1 To KE2
            If KdrawElem(J) > 0 Then
                X8 = 0
                Y8 = 0
                M1 = NNelem(J, 8) '前節点番号'
                Xd = X(M1) : Yd = Y(M1)
                Call XYCalc2(Kaxis, Xd, Yd)

                For Jnn = 1 To 8
                    M2 = NNelem(J, Jnn) '節点番号'
                    X8 = X8 + X(M2)
                    Y8 = Y8 + Y(M2)
                    X9 = X(M2) : Y9 = Y(M2)
                    Call XYCalc2(Kaxis, X9, Y9)
                    ' Node numbers appear when numbering is on or when the element is the picked
                    ' one.
                    If KnumDisp > 0 Or J = KmouseElem Then
                        gr.DrawString(LTrim(M2), fontRef, brsFore, X9, Y9)
                    End If
                    gr.DrawLine(Pens.Black, Xd, Yd, X9, Y9)
                    Xd = X9
                    Yd = Y9
                Next Jnn
                If KnumDisp > 0 Or J = KmouseElem Then
                    X9 = X8 / 8 : Y9 = Y8 / 8
                    Call XYCalc2(Kaxis, X9, Y9)
                    gr.DrawString(LTrim(J), fontNo, brsFore, X9, Y9)
                End If
            End If
        Next J
        '流跡線の始点の描画%%%'
        If KdispBound > 0 And Nflow > 0 Then
            ' Each circle has radius 4 and width 8 pixels, centred on the transformed start point.
            X8 = 4 : X9 = 2 * X8 'ラインは太目'
            For J = 1 To Nflow
                Xd = Xstart(J) : Yd = Ystart(J)
                Call XYCalc2(Kaxis, Xd, Yd)
                ' A KFcolor value outside 1..6 keeps the previous pen colour, which is blue for
                ' the first point.
                Select Case KFcolor(J)
                    Case 1 : Pn.Color = Color.Blue
                    Case 2 : Pn.Color = Color.Green
                    Case 3 : Pn.Color = Color.Cyan
                    Case 4 : Pn.Color = Color.Red
                    Case 5 : Pn.Color = Color.Magenta
                    Case 6 : Pn.Color = Color.Brown
                End Select
                gr.DrawEllipse(Pn, Xd - X8, Yd - X8, X9, X9)
            Next J
        End If
        Pn.Dispose()
        fontRef.Dispose() : fontNo.Dispose() : fontTitle.Dispose() : brsFore.Dispose()

        'ストア配列のシフト与件'
        If Nstore > 8 Then
            Nstore = 8
            For J = 1 To Nstore
                Ki = J - 1
                For K = 1 To Nelem
                    KdrawStore(Ki, K) = KdrawStore(J, K)
                Next
                KE1Store(Ki) = KE1Store(J)
                KE2Store(Ki) = KE2Store(J)
                KdispStore(Ki) = KdispStore(J)
                KmouseEStore(Ki) = KmouseEStore(J)
                KsizeStore(Ki) = KsizeStore(J)
                KRStore(Ki) = KRStore(J)
                KdispBStore(Ki) = KdispBStore(J)
            Next
        End If
        ' Only the flags in KE1..KE2 are saved, matching what Button5 restores.
        For K = KE1 To KE2
            KdrawStore(Nstore, K) = KdrawElem(K)
        Next
        KE1Store(Nstore) = KE1
        KE2Store(Nstore) = KE2
        KdispStore(Nstore) = KnumDisp
        KmouseEStore(Nstore) = KmouseElem
        KsizeStore(Nstore) = KnumSize
        KRStore(Nstore) = KspecR
        KdispBStore(Nstore) = KdispBound
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Corners are normalised and converted to screen coordinates. A reversible frame drawn twice
    ''' at the same place erases itself, which MouseMove uses to remove the old frame.
    ''' </summary>
    Private Sub DrawFocusRect2()
        Dim Pr1, Pr2 As Point
        Dim Rr As Rectangle
        Dim SP1, EP As System.Drawing.Point

        If Xmouse(1) <= Xmouse(2) Then
            Pr1.X = Xmouse(1)
            Pr2.X = Xmouse(2)
        Else
            Pr1.X = Xmouse(2)
            Pr2.X = Xmouse(1)
        End If
        If Ymouse(1) <= Ymouse(2) Then
            Pr1.Y = Ymouse(1)
            Pr2.Y = Ymouse(2)
        Else
            Pr1.Y = Ymouse(2)
            Pr2.Y = Ymouse(1)
        End If

        SP1 = PictureBox1.PointToScreen(Pr1)
        EP = PictureBox1.PointToScreen(Pr2)
        Rr.X = SP1.X
        Rr.Y = SP1.Y
        Rr.Width = EP.X - SP1.X
        Rr.Height = EP.Y - SP1.Y

        ' The frame is drawn on the screen, not on PicImage, so it never enters the cached bitmap.
        ControlPaint.DrawReversibleFrame(Rr, Color.DarkGray, FrameStyle.Dashed)

    End Sub
    Private Sub InitDrawExe()
        PictureBox1.Image = PicImage
        Dim g1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(PictureBox1.Image)
        g1.Clear(Color.White)
        Call DrawExecute(g1)
        ' The new bitmap already reflects the view, so it is shown at 1:1 with no offset.
        DrawRatio = 1
        InitFlag = 1
        Xmove = 0 : Ymove = 0
        g1.Dispose()
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Inverts the picture-to-model projection. Screen y is flipped against Yupper. With Kaxis
    ''' nonzero, screen y gives model X and screen x gives model Y. Cfix below 1 divides the
    ''' vertical term by Cfix, and otherwise multiplies the horizontal term. Example: Kaxis 0, Cfix
    ''' 1, XYscale 10, Xlower 40, XaxisMin 0 turns pixel x 140 into (140-40)/10 = 10.
    ''' </summary>
    Private Sub MouseCalc(ByVal xa As Single, ByRef xb As Single, ByVal ya As Single, _
                           ByRef yb As Single)
        'マウス座標からモデル座標への変換'
        If Cfix < 1 Then
            If Kaxis = 0 Then
                xb = (xa - Xlower) / XYscale + XaxisMin
                yb = (Yupper - ya) / XYscale / Cfix + YaxisMin '%%%%%%'
            Else
                xb = (ya - Ylower) / XYscale / Cfix + XaxisMin
                yb = (xa - Xlower) / XYscale + YaxisMin
            End If
        Else
            If Kaxis = 0 Then
                xb = Cfix * (xa - Xlower) / XYscale + XaxisMin
                yb = (Yupper - ya) / XYscale + YaxisMin
            Else
                xb = (ya - Ylower) / XYscale + XaxisMin
                yb = Cfix * (xa - Xlower) / XYscale + YaxisMin
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns in kx the first visible element in k1..k2 whose outline contains the point, or 0 if
    ''' none. For each of the eight edges, AreaCalc gives a signed area from the edge and the point.
    ''' Any negative value rejects the element, so a point exactly on an edge counts as inside.
    ''' </summary>
    Private Sub MouseElemSearch(ByVal k1 As Integer, ByVal k2 As Integer, ByRef kx As Integer, _
                               ByVal xb As Single, ByVal yb As Single)
        Dim X1, X2, Y1, Y2, Ar1 As Single
        Dim J, N1, Ki, Flag As Integer
        kx = 0
        For J = k1 To k2
            If KdrawElem(J) > 0 Then
                Flag = 0 : N1 = NNelem(J, 8)
                X2 = X(N1) : Y2 = Y(N1)
                For Ki = 1 To 8
                    X1 = X2 : Y1 = Y2
                    N1 = NNelem(J, Ki)
                    X2 = X(N1) : Y2 = Y(N1)
                    Call AreaCalc(Ar1, X1, Y1, X2, Y2, xb, yb)
                    If Ar1 < 0 Then
                        Flag = -1
                        Exit For
                    End If
                Next Ki
                If Flag = 0 Then
                    kx = J
                    Exit Sub
                End If
            End If
        Next J
    End Sub
    Private Sub ParamDisp()
        TextBox1.Text = Str(KnumSize) '文字サイズの表示'
        If KnumDisp = 0 Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If
        If KdispBound = 0 Then
            RadioButton3.Checked = True
        Else
            RadioButton4.Checked = True
        End If

    End Sub
    Private Sub ParamInp()
        ' Val reads leading digits only, so text such as "12pt" gives 12.
        KnumSize = Val(TextBox1.Text) '文字サイズの入力'
        If RadioButton1.Checked = True Then
            KnumDisp = 0
        Else
            KnumDisp = 1
        End If
        If RadioButton3.Checked = True Then
            KdispBound = 0
        Else
            KdispBound = 1
        End If

    End Sub
    ''' <summary>
    ''' Unlike InitDrawExe, this keeps DrawRatio, Xmove, Ymove and InitFlag. It repaints the bitmap
    ''' and then blits it scaled and offset so the current pan and zoom stay.
    ''' </summary>
    Private Sub ReDrawExe()
        PictureBox1.Image = PicImage
        Dim g1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(PictureBox1.Image)
        g1.Clear(Color.White)
        Call DrawExecute(g1)
        g1.Dispose()
        Dim g2 As System.Drawing.Graphics = PictureBox1.CreateGraphics()
        Dim Xwid, Ywid As Integer
        Xwid = DrawRatio * PicImage.Width
        Ywid = DrawRatio * PicImage.Height
        g2.Clear(Color.White)
        g2.DrawImage(PicImage, Xmove, Ymove, Xwid, Ywid)
        g2.Dispose()
        Application.DoEvents()
    End Sub
    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim K As Integer
        Dim Xq, Yq, Xs, Ys As Single
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                ' Presses on or beyond the box edge are ignored.
                If e.X > 0 And e.Y > 0 And e.X < PictureBox1.Width And e.Y < PictureBox1.Height Then
                    Xmb = e.X
                    Ymb = e.Y
                    Xmouse(1) = Xmb
                    Ymouse(1) = Ymb
                    ' The press point stays the frame's anchor; a click without a drag gives an
                    ' empty frame.
                    Xma = Xmb : Yma = Ymb
                    Xmouse(2) = Xmb : Ymouse(2) = Ymb
                    KmouseDrag = 1
                End If
            Case Windows.Forms.MouseButtons.Middle
                If e.X > 0 And e.Y > 0 And e.X < PictureBox1.Width And e.Y < PictureBox1.Height Then
                    Xm0 = e.X : Ym0 = e.Y
                    ' A release without a drag then moves nothing.
                    Xm1 = Xm0 : Ym1 = Ym0
                End If
            Case Windows.Forms.MouseButtons.Right
                ' Removes pan and zoom to get bitmap pixels. Example: DrawRatio 2, Xmove 100 and
                ' e.X 300 give x 100.
                Xq = (e.X - Xmove) / DrawRatio : Yq = (e.Y - Ymove) / DrawRatio
                Call MouseCalc(Xq, Xs, Yq, Ys) 'X,Y軸の入替え考慮'
                ' Only the elements currently shown are searched.
                Call MouseElemSearch(KE1, KE2, K, Xs, Ys)
                If K <> 0 Then
                    KmouseElem = K
                    Nstore = Nstore + 1
                    Call ReDrawExe()
                    ' With CheckBox3 ticked, each successful pick also opens a new FL2LDraw2
                    ' window.
                    If CheckBox3.Checked = True Then
                        Dim fdiag As New FL2LDraw2
                        fdiag.Show()
                    End If
                End If

            Case Else
        End Select
    End Sub
    Private Sub PictureBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter
        PictureBox1.Select()
    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Dim Kz As Integer
        Dim Xzm, Yzm As Integer
        Dim Xd, Yd As Single
        Dim g As Graphics
        Dim Xwid, Ywid As Integer

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Xmb and Ymb follow each move, so a repeat event at the same point does nothing.
            If e.X <> Xmb Or e.Y <> Ymb Then
                If e.X > 0 And e.Y > 0 And e.X < PictureBox1.Width And e.Y < PictureBox1.Height Then
                    If KmouseDrag > 1 Then
                        Call DrawFocusRect2() '旧フォーカス枠'
                        KmouseDrag = 1
                    End If
                    Xmb = e.X
                    Ymb = e.Y
                    ' The anchor is reloaded on every move because the previous move may have
                    ' swapped the corners.
                    Xmouse(1) = Xma : Ymouse(1) = Yma
                    Xmouse(2) = Xmb
                    Ymouse(2) = Ymb
                    If Xmouse(1) > Xmouse(2) Then
                        Kz = Xmouse(1)
                        Xmouse(1) = Xmouse(2)
                        Xmouse(2) = Kz
                    End If
                    If Ymouse(1) > Ymouse(2) Then
                        Kz = Ymouse(1)
                        Ymouse(1) = Ymouse(2)
                        Ymouse(2) = Kz
                    End If
                    XYfocus.X = Xmouse(1)
                    XYfocus.Y = Ymouse(1)
                    XYfocus.Width = Xmouse(2) - Xmouse(1)
                    XYfocus.Height = Ymouse(2) - Ymouse(1)
                    Call DrawFocusRect2() '新フォーカス枠'
                    KmouseDrag = 2
                End If
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            ' A 5-pixel dead zone, measured from both the press point and the last drawn point,
            ' limits repaints. The preview offset is not stored until MouseUp.
            Xzm = 5 : Yzm = 5
            If Math.Abs(e.X - Xm0) > Xzm Or Math.Abs(e.Y - Ym0) > Yzm Then
                If Math.Abs(e.X - Xm1) > Xzm Or Math.Abs(e.Y - Ym1) > Yzm Then
                    If e.X > 0 And e.Y > 0 And e.X < PictureBox1.Width And e.Y < PictureBox1.Height Then
                        Xm1 = e.X : Ym1 = e.Y
                        Xd = Xmove + Xm1 - Xm0 : Yd = Ymove + Ym1 - Ym0
                        g = PictureBox1.CreateGraphics()
                        Xwid = DrawRatio * PicImage.Width : Ywid = DrawRatio * PicImage.Height
                        g.Clear(Color.White)
                        g.DrawImage(PicImage, Xd, Yd, Xwid, Ywid)
                        g.Dispose()
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Dim J, Res As Integer
        Dim K1, K2, Kx As Integer
        Dim X1, Y1, X2, Y2 As Single
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim g As Graphics = PictureBox1.CreateGraphics()
            Call DrawFocusRect(g)
            X1 = Xmouse(1) : Y1 = Ymouse(1)
            X2 = Xmouse(2) : Y2 = Ymouse(2)
            Res = MsgBox("選択領域を拡大しますか？", MsgBoxStyle.YesNo, "画像の拡大")
            If Res = MsgBoxResult.Yes Then
                ' Converts the frame corners from screen to bitmap pixels before MouseCalc2.
                Xmouse(1) = (X1 - Xmove) / DrawRatio : Ymouse(1) = (Y1 - Ymove) / DrawRatio
                Xmouse(2) = (X2 - Xmove) / DrawRatio : Ymouse(2) = (Y2 - Ymove) / DrawRatio
                Call MouseCalc2()
                ' The range and flags are saved so they can be restored if ElemSearch2 finds
                ' nothing (KE1 below 1).
                K1 = KE1 : K2 = KE2 '節点番号の一時保存'
                Dim KsideLoad(Nelem) As Integer
                For J = K1 To K2
                    KsideLoad(J) = KdrawElem(J)
                Next
                Call ElemSearch2(KE1, KE2) '上記で入力した両端の節点内の要素'
                If KE1 < 1 Then
                    MsgBox("拡大する要素がありません！", MsgBoxStyle.OkOnly, "操作エラー")
                    KE1 = K1 : KE2 = K2
                    For J = K1 To K2
                        KdrawElem(J) = KsideLoad(J)
                    Next
                Else
                    Kx = 1
                End If
            End If
            ' Kx stays 0 when the zoom is declined or nothing was found; the view is then redrawn
            ' at its current pan and zoom.
            If Kx = 0 Then '再描画'
                Call ReDrawExe()
            Else '拡大描画'
                KspecR = -1 'ユーザー定義座標のr=一定スライスの指定解除%%%'
                Nstore = Nstore + 1
                KmouseDrag = 0
                InitFlag = 0
                ' A fresh bitmap with InitFlag 0 refits the axes to the selected elements, and
                ' InitDrawExe then clears pan and zoom.
                PicImage = New System.Drawing.Bitmap(PictureBox1.Width, PictureBox1.Height)
                Call InitDrawExe()
            End If
            KmouseDrag = 0
            g.Dispose()
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            ' Commits the drag. Without movement beyond the dead zone, Xm1 equals Xm0 and the
            ' offset is unchanged.
            Xmove = Xmove + Xm1 - Xm0 : Ymove = Ymove + Ym1 - Ym0
        End If

    End Sub
    Private Sub PictureBox1_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel
        If e.Delta = 0 Then
            Exit Sub
        End If
        Dim Xwid, Ywid, Xz, Yz As Integer
        ' Keeps the bitmap point under the cursor fixed. Example: Xmove 0, e.X 100 and a forward
        ' step give DrawRatio 1.1 and Xmove = 100 - 110 = -10, so that point is still drawn at -10
        ' + 1.1*100 = 100.
        Xz = e.X - Xmove : Yz = e.Y - Ymove
        Dim g As Graphics = PictureBox1.CreateGraphics()
        Dim Kz As Single
        If e.Delta > 0 Then
            Kz = 1.1
        Else
            Kz = 0.9
        End If
        DrawRatio = Kz * DrawRatio
        Xmove = e.X - Kz * Xz : Ymove = e.Y - Kz * Yz
        Xwid = DrawRatio * PicImage.Width : Ywid = DrawRatio * PicImage.Height
        g.Clear(Color.White)
        g.DrawImage(PicImage, Xmove, Ymove, Xwid, Ywid)
        g.Dispose()

    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim g As Graphics = e.Graphics
        Dim fontTitle As New Drawing.Font("ＭＳ ゴシック", 12)
        Dim fontNo As New Drawing.Font("ＭＳ ゴシック", 10)
        Dim brsFore As Brush = New SolidBrush(Drawing.Color.Black)
        g.DrawString(Title, fontTitle, brsFore, 20, 20)
        ' The image is printed at a fixed 600x450 in page units, whatever the box size.
        g.DrawImage(PictureBox1.Image, 20, 60, 600, 450)
        fontTitle.Dispose() : fontNo.Dispose() : brsFore.Dispose()
    End Sub
    Private Sub FL2LDraw_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' A positive KmouseDchange triggers a redraw on reactivation, and DrawExecute then resets
        ' the history.
        If KmouseDchange > 0 Then Call ReDrawExe()
    End Sub
    Private Sub FL2LDraw_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Escape (character 27) clears the picked element and redraws without adding a history
        ' slot.
        If e.KeyChar = ChrW(27) And KmouseElem > 0 Then
            KmouseElem = 0
            Call ReDrawExe()
        End If
    End Sub

    Private Sub FL2LDraw_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only indices 1 and 2 are used, for the two frame corners.
        ReDim Xmouse(2) : ReDim Ymouse(2)
        If Kscreen = 0 Then
            Me.DesktopBounds = Screen.PrimaryScreen.WorkingArea()
            PictureBox1.Size = New Drawing.Size(Me.ClientSize.Width - 232, Me.ClientSize.Height - 104)
        Else
            Me.SetDesktopBounds(0, 0, 848, 595)
            PictureBox1.Size = New Drawing.Size(600, 450)
        End If
        Label1.Text = Title
        KdispBound = 1 '初期化時は始点表示を行う%%%'
        Call ParamDisp()
        ' Setting this to 1 makes the first DrawExecute allocate KdrawStore, so it must come
        ' before InitDrawExe.
        KmouseDchange = 1
        KmouseElem = 0
        KmouseDrag = 0
        InitFlag = 0
        ' The drawing area is set before the bitmap is created and drawn.
        Call DrawAreaSet()
        PicImage = New System.Drawing.Bitmap(Me.PictureBox1.Width, PictureBox1.Height)
        Call InitDrawExe()
    End Sub

    Private Sub FL2LDraw_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        ' Resizes before the first completed draw are ignored, and the window is held at a minimum
        ' of 848x595.
        If InitFlag <= 0 Then Exit Sub
        If Me.Width < 848 Then Me.Width = 848
        If Me.Height < 595 Then Me.Height = 595
        PictureBox1.Size = New Drawing.Size(Me.ClientSize.Width - 232, Me.ClientSize.Height - 104)
        ' This repeats InitDrawExe with the axes refitted, but does not add a history slot, so the
        ' current slot is overwritten.
        InitFlag = 0
        PicImage = New System.Drawing.Bitmap(Me.PictureBox1.Width, PictureBox1.Height)
        PictureBox1.Image = PicImage
        Dim g1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(PictureBox1.Image)
        Call DrawAreaSet()
        g1.Clear(Color.White)
        Call DrawExecute(g1)
        DrawRatio = 1
        Xmove = 0 : Ymove = 0
        g1.Dispose()
        InitFlag = 1
    End Sub
End Class
