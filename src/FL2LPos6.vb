' Traces flow lines through a mesh of eight-node quadrilateral elements, draws them, and lets the
' user zoom, pan and print the picture. On the first draw, FlowLineCalc starts each line at its
' start point and finds the element that holds it. It then loops: KHSolver recovers the point's
' local coordinates, VelCalc interpolates the nodal velocities there, and the line steps a fixed
' length DeltaStd, until it leaves the mesh, stalls or fills its arrays. The points and their
' elements are kept in Xflow, Yflow and KEflow, and every later redraw reuses them. All drawing
' goes to the off-screen bitmap PicImage, and the screen shows a copy of it scaled by DrawRatio
' and shifted by Xmove and Ymove, which the mouse handlers change.
Option Strict Off
Option Explicit On

Public Class FL2LPos6
    ''' <summary>
    ''' Off-screen picture that every draw paints; the picture box shows it as is after InitDrawExe,
    ''' or as a scaled and shifted copy after wheel zoom, pan and ReDrawExe.
    ''' </summary>
    Dim PicImage As Bitmap
    Dim Lab5Buf As String
    Dim LabBuf As String
    ''' <summary>
    ''' 0 for the full element range and -1 after a rectangle zoom; it is passed to AxisCheck, and a
    ''' negative value keeps CenterLine from being drawn.
    ''' </summary>
    Dim Icheckb As Integer
    ''' <summary>
    ''' 0 makes the next DrawExecute recompute the axis range; it also keeps ResizeEnd from acting
    ''' until the first picture is drawn.
    ''' </summary>
    Dim InitFlag As Integer
    ''' <summary>
    ''' 0 until the flow lines are traced; only Load sets it to 0, so the lines are traced once per
    ''' form and reused afterwards.
    ''' </summary>
    Dim Kinit As Integer
    ''' <summary>
    ''' 0 with no left drag, 1 after the press or once the old frame is erased, 2 while a focus
    ''' frame is on screen and must be inverted again to remove it.
    ''' </summary>
    Dim KmouseDrag As Integer
    Dim KpartSelect As Integer
    Dim LineWidth As Integer
    ''' <summary>
    ''' Growth and shrink factors for KHSolver's relative step, set to 3 and 0.2 before tracing.
    ''' </summary>
    Dim CInc As Single
    Dim CRed As Single
    ''' <summary>
    ''' Length of every flow-line step in model units: the larger axis span divided by MeshStd.
    ''' </summary>
    Dim DeltaStd As Single
    ''' <summary>
    ''' Zoom factor of the on-screen copy of PicImage; Xmove and Ymove give that copy's top-left
    ''' offset in pixels.
    ''' </summary>
    Dim DrawRatio As Single
    ''' <summary>
    ''' Middle-button pan: Xm0/Ym0 is the press point and Xm1/Ym1 the last position painted.
    ''' </summary>
    Dim Xm0 As Single
    Dim Ym0 As Single
    Dim Xm1 As Single
    Dim Ym1 As Single
    ''' <summary>
    ''' Last left-button position taken into the focus frame.
    ''' </summary>
    Dim Xmb As Single
    Dim Ymb As Single
    ' The point where the left button was pressed.
    Dim Xma As Single
    Dim Yma As Single
    Dim Xmove As Single
    Dim Ymove As Single
    Dim XYfocus As Rectangle
    ''' <summary>
    ''' Indexed by flow line ip and point 0..Nall: KEflow holds the element containing each point,
    ''' Xflow and Yflow its coordinates, and NFmax the last filled index of each line.
    ''' </summary>
    Dim KEflow(,) As Integer
    Dim NFmax() As Integer
    ''' <summary>
    ''' KHSolver state for its two variables (index 1 is s, 2 is t): relative step size, the
    ''' smallest step allowed, and, in Xvar, the current values.
    ''' </summary>
    Dim Dratio(2) As Single
    Dim EpsX(2) As Single
    ''' <summary>
    ''' Values of the eight shape functions at the last (s, t) given to ShapeFuncS.
    ''' </summary>
    Dim Shape(8) As Single
    Dim Xflow(,) As Single
    Dim Yflow(,) As Single
    Dim Xvar(2) As Single

    ''' <summary>
    ''' Maps local (s, t) to model coordinates through the nodes in XE and YE and returns in sf the
    ''' squared distance to (xc, yc). KHSolver minimises this value, so XE and YE must already hold
    ''' the element's nodes; ElemCheck or CrossPoint load them.
    ''' </summary>
    Private Sub CalFunc(ByRef sf As Single, ByVal s As Single, _
                        ByVal t As Single, ByVal xc As Single, _
                        ByVal yc As Single)

        Dim xsum, ysum, xdif, ydif As Single
        Dim i As Integer

        ShapeFuncS(s, t)

        xsum = 0
        ysum = 0
        For i = 1 To 8
            xsum = xsum + Shape(i) * XE(i)
            ysum = ysum + Shape(i) * YE(i)
        Next

        xdif = xsum - xc
        ydif = ysum - yc

        sf = xdif * xdif + ydif * ydif

    End Sub

    ''' <summary>
    ''' Finds where the step segment from (x1, y1) to (x2, y2) crosses a side of element ie. Each
    ''' side is taken as the straight chord between consecutive nodes 1-2, 2-3 and so on up to 8-1.
    ''' For the first crossing found, ic is 1 and the point goes in (xc, yc); otherwise ic is 0 and
    ''' (xc, yc) are left untouched.
    ''' </summary>
    Private Sub CrossPoint(ByRef ic As Integer, ByVal ie As Integer, _
                                    ByVal x1 As Single, ByVal y1 As Single, _
                                    ByVal x2 As Single, ByVal y2 As Single, _
                                    ByRef xc As Single, ByRef yc As Single)

        Dim i, ip, k As Integer
        Dim p1x, p2x, p1y, p2y, p3x, p3y As Single
        Dim a, b, ainv, c As Single
        Dim xlocal, ylocal As Single
        Dim dist, distx, disty, distx2, disty2 As Single
        Dim eps As Single

        ' Tolerance that lets a crossing lying exactly at a segment end, or just past it by
        ' rounding, still count.
        eps = DeltaStd * 0.001

        For i = 1 To 8
            k = NNelem(ie, i)
            XE(i) = X(k)
            YE(i) = Y(k)
        Next

        ic = 0

        ' The step line written as a*x + b*y = c, with (a, b) normal to the step.
        a = y2 - y1
        b = -(x2 - x1)
        c = a * x1 + b * y1

        For i = 1 To 8

            p1x = XE(i)
            p1y = YE(i)

            ip = i + 1
            If (ip > 8) Then ip = 1

            p2x = XE(ip)
            p2y = YE(ip)

            ' The side line in the same form: p3y*x + p3x*y = dist.
            p3y = p2y - p1y
            p3x = -(p2x - p1x)
            dist = p3y * p1x + p3x * p1y

            ' Determinant of the two line equations; zero means the lines are parallel, and that
            ' side is skipped.
            ainv = a * p3x - b * p3y

            If (ainv <> 0) Then

                ' Cramer's rule. Example: step (0,0)-(2,0) gives a=0, b=-2, c=0, and side
                ' (1,-1)-(1,1) gives p3y=2, p3x=0, dist=2; then ainv=4 and the crossing is (1, 0).
                xlocal = (c * p3x - dist * b) / ainv
                ylocal = (dist * a - c * p3y) / ainv

                ' Each product is negative when the coordinate lies between the two ends and zero
                ' at an end, and the point must lie within both the step and the side. In the
                ' example, distx=(1-0)(1-2)=-1 and disty2=(0+1)(0-1)=-1.
                distx = (xlocal - x1) * (xlocal - x2)
                disty = (ylocal - y1) * (ylocal - y2)

                distx2 = (xlocal - p1x) * (xlocal - p2x)
                disty2 = (ylocal - p1y) * (ylocal - p2y)

                If (distx < eps And disty < eps) Then
                    If (distx2 < eps And disty2 < eps) Then
                        xc = xlocal
                        yc = ylocal
                        ic = 1
                        Exit For
                    End If
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Leaves a 40-pixel margin on each side of the picture box as the drawing area.
    ''' </summary>
    Private Sub DrawAreaSet()

        Xlower = 40
        Xupper = PictureBox1.Width - 40
        Ylower = 40
        Yupper = PictureBox1.Height - 40

    End Sub

    ''' <summary>
    ''' Draws one complete picture into gr. It reads the line width, recomputes the axis range when
    ''' InitFlag is 0, and traces the flow lines when Kinit is 0. It then draws the scale, the mesh
    ''' outline or element sides, and the flow lines. Callers clear gr and run DrawAreaSet first.
    ''' </summary>
    Private Sub DrawExecute(ByRef gr As Graphics)

        Dim k, icheck As Integer
        Dim delX, delY, xlen, ylen, dpix, dpiy, ratio As Single

        TextInputAll()

        dpix = gr.DpiX
        dpiy = gr.DpiY

        xlen = Xupper - Xlower
        ylen = Yupper - Ylower

        icheck = Icheckb

        If (Ntype = 4 And icheck >= 0) Then
            CenterLine(gr, Kaxis)
        End If

        If (InitFlag = 0) Then

            ratio = 1.2

            ' AxisCheck fills the axis limits for elements KE1 to KE2 with ratio 1.2; delX becomes
            ' the larger span, so one step size serves both directions.
            AxisCheck(icheck, KE1, KE2, ratio, _
                                XaxisMin, XaxisMax, YaxisMin, YaxisMax)

            delX = XaxisMax - XaxisMin
            delY = YaxisMax - YaxisMin

            If (delY > delX) Then delX = delY

        End If

        ' delX is set only in the block above; this relies on Load setting InitFlag and Kinit to 0
        ' together.
        If (Kinit = 0) Then

            ' Example: a span of 10 and MeshStd 50 give DeltaStd 0.2 and room for Nall=100 steps,
            ' a path twice as long as the span.
            DeltaStd = delX / MeshStd
            Nall = 2 * MeshStd

            ReDim KEflow(Nflow, Nall)
            ReDim NFmax(Nflow)
            ReDim Xflow(Nflow, Nall)
            ReDim Yflow(Nflow, Nall)

            k = 0
            CInc = 3
            CRed = 0.2

            FlowLineCalc(k)

            ' A negative k means a start point lay outside the mesh, and FlowLineCalc has already
            ' named it; Kinit stays 0 and drawing stops before the scale and mesh.
            If (k < 0) Then
                MsgBox("流跡線を計算できません。", _
                        MsgBoxStyle.OkOnly, _
                        "計算エラー")
                Exit Sub
            End If

            Kinit = 1

        End If

        DrawScale(Kaxis, dpix, dpiy, xlen, ylen, _
                                XaxisMin, XaxisMax, YaxisMin, YaxisMax)

        If (KcomSide = 0) Then
            OutlineDraw(gr, Kaxis, KE1, KE2)
        Else
            ElemSideDraw(gr, KE1, KE2)
        End If

        FlowLineDraw(gr, Kaxis)

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Sets ic to 1 when (xb, yb) lies in element ie, else 0, and always leaves ie's nodes in XE
    ''' and YE. A bounding-box test rejects far points cheaply. Otherwise the element is cut into
    ''' eight triangles, each made of a side chord and the node average, and the point is inside if
    ''' any one triangle holds it.
    ''' </summary>
    Private Sub ElemCheck(ByRef ic As Integer, ByVal ie As Integer, _
                                        ByVal xb As Single, ByVal yb As Single)

        Dim i, ip1, ip2, ic0, i1, i2, k As Integer
        Dim kpass, ir As Integer
        Dim xsum, ysum As Single
        Dim xp1, yp1, xp2, yp2 As Single
        Dim xmin, xmax, ymin, ymax As Single
        Dim area As Single
        Dim xtri(3), ytri(3) As Single

        ic = 0

        For ic0 = 1 To 8
            k = NNelem(ie, ic0)
            XE(ic0) = X(k)
            YE(ic0) = Y(k)
            If (ic0 = 1) Then
                xmin = XE(ic0)
                xmax = xmin
                ymin = YE(ic0)
                ymax = ymin
            Else
                If (XE(ic0) < xmin) Then
                    xmin = XE(ic0)
                ElseIf (XE(ic0) > xmax) Then
                    xmax = XE(ic0)
                End If
                If (YE(ic0) < ymin) Then
                    ymin = YE(ic0)
                ElseIf (YE(ic0) > ymax) Then
                    ymax = YE(ic0)
                End If
            End If
        Next

        kpass = 0

        If (xb < xmin) Then
            kpass = 1
        ElseIf (xb > xmax) Then
            kpass = 1
        End If

        If (kpass = 0) Then
            If (yb < ymin) Then
                kpass = 1
            ElseIf (yb > ymax) Then
                kpass = 1
            End If
        End If

        If (kpass = 0) Then

            xsum = 0
            ysum = 0

            For i = 1 To 8
                xsum = xsum + XE(i)
                ysum = ysum + YE(i)
            Next

            ' The average of the eight nodes is the shared apex of all eight triangles.
            xtri(3) = xsum / 8
            ytri(3) = ysum / 8

            For i1 = 1 To 8

                ' Pairs node i1 with the next node, wrapping 8 back to 1, so the triangles follow
                ' the perimeter.
                Select Case i1
                    Case 1
                        i2 = 1
                        ip1 = 2
                    Case 2
                        i2 = 2
                        ip1 = 3
                    Case 3
                        i2 = 3
                        ip1 = 4
                    Case 4
                        i2 = 4
                        ip1 = 5
                    Case 5
                        i2 = 5
                        ip1 = 6
                    Case 6
                        i2 = 6
                        ip1 = 7
                    Case 7
                        i2 = 7
                        ip1 = 8
                    Case 8
                        i2 = 8
                        ip1 = 1
                End Select

                xtri(1) = XE(i2)
                ytri(1) = YE(i2)

                xtri(2) = XE(ip1)
                ytri(2) = YE(ip1)

                ir = 0

                For i = 1 To 3

                    xp1 = xtri(i)
                    yp1 = ytri(i)

                    ip2 = i + 1
                    If (ip2 > 3) Then ip2 = 1

                    xp2 = xtri(ip2)
                    yp2 = ytri(ip2)

                    ' A negative AreaCalc result on any edge puts the point outside this triangle;
                    ' zero does not, so points on an edge count as inside.
                    AreaCalc(area, xp1, yp1, xp2, yp2, xb, yb)

                    If (area < 0) Then
                        ir = 1
                        Exit For
                    End If

                Next

                If (ir = 0) Then
                    ic = 1
                    Exit For
                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Scans elements 1 to Nelem and returns in kelem the first that contains (xi, yi), with ik 0.
    ''' With no match, or Nelem 0, kelem is 0 and ik is -1. On a match, XE and YE hold the found
    ''' element's nodes, because the scan stops right after checking it.
    ''' </summary>
    Private Sub ElemFix(ByRef ik As Integer, ByRef kelem As Integer, _
                                    ByVal xi As Single, ByVal yi As Single)

        Dim ic, i As Integer

        kelem = 0

        For i = 1 To Nelem

            ElemCheck(ic, i, xi, yi)

            If (ic > 0) Then
                ik = 0
                kelem = i
                Exit For
            End If

        Next

        If (kelem = 0) Then
            ik = -1
        End If

    End Sub

    ''' <summary>
    ''' Draws the sides of each shown element from k1 to k2 as straight lines between consecutive
    ''' nodes, starting from node 8 so the last line closes the loop at node 1.
    ''' </summary>
    Private Sub ElemSideDraw(ByRef gr As Graphics, _
                                    ByVal k1 As Integer, ByVal k2 As Integer)

        Dim i, k, j As Integer
        Dim xo, yo, xn, yn As Single

        For i = k1 To k2

            If (KdrawElem(i) > 0) Then

                j = NNelem(i, 8)
                xo = X(j)
                yo = Y(j)

                XYCalc2(Kaxis, xo, yo)

                For k = 1 To 8
                    j = NNelem(i, k)
                    xn = X(j)
                    yn = Y(j)
                    XYCalc2(Kaxis, xn, yn)
                    gr.DrawLine(Pens.Black, xo, yo, xn, yn)
                    xo = xn
                    yo = yn
                Next

            End If

        Next

    End Sub

    Private Sub FlowLineCalc(ByRef ik As Integer)

        Dim iflag, ip, ic, ic2, kelem, kelem2 As Integer
        Dim k, ie As Integer
        Dim x0, y0, r1x, r1y, r2x, r2y As Single
        Dim velx, vely, vel, dtime As Single
        Dim xi2, yi2, xc, yc As Single

        System.Windows.Forms.Application.DoEvents()

        For ip = 1 To Nflow

            x0 = Xstart(ip)
            y0 = Ystart(ip)

            ElemFix(ik, ie, x0, y0)

            If (ik < 0) Then
                MsgBox("流跡線" & LTrim(Str(ip)) & "の始点が構造内に存在しません！", _
                                            MsgBoxStyle.OkOnly, _
                                            "データエラー")
                Exit Sub
            End If

            k = 0

            Xflow(ip, k) = x0
            Yflow(ip, k) = y0
            KEflow(ip, k) = ie

            iflag = 0
            ' ic 1 means the point is in a new element, so KHSolver starts from the guess (0.2,
            ' 0.2); while the line stays in one element, the last local coordinates are reused as
            ' a closer guess.
            ic = 1

            Do
                If (ic > 0) Then
                    r1x = 0.2
                    r1y = 0.2
                End If

                ' Finds the local coordinates r1x, r1y of (x0, y0) in element ie, using at most
                ' 100 rounds.
                KHSolver(ic2, 100, r2x, r2y, r1x, r1y, x0, y0)

                VelCalc(ie, r1x, r1y, velx, vely)

                vel = System.Math.Sqrt(velx * velx + vely * vely)
                ' The flow stands still here, so the line ends at this point.
                If (vel = 0) Then Exit Do
                ' Scales the step to cover DeltaStd in model units. Example: velocity (3, 4) gives
                ' vel 5; with DeltaStd 0.2, dtime is 0.04 and the step is (0.12, 0.16).
                dtime = DeltaStd / vel

                xi2 = x0 + dtime * velx
                yi2 = y0 + dtime * vely

                ' ElemCheck also reloads ie's nodes into XE and YE, which the next KHSolver reads
                ' when the point stays in ie.
                ElemCheck(ic2, ie, xi2, yi2)

                If (ic2 = 0) Then

                    ic = 1
                    ' The point left the element, so the whole mesh is searched; if another
                    ' element holds the point, it becomes ie, and the scan has already loaded its
                    ' nodes.
                    ElemFix(kelem2, kelem, xi2, yi2)

                    If (kelem2 < 0) Then
                        ' No element holds the point, so it is cut back to where the step crosses
                        ' a side of ie, and the line ends.
                        CrossPoint(ic2, ie, x0, y0, xi2, yi2, xc, yc)
                        If (ic2 > 0) Then
                            xi2 = xc
                            yi2 = yc
                        Else
                            xi2 = x0
                            yi2 = y0
                            ' With no crossing found, the point stays at (x0, y0), and k is
                            ' stepped back so that point overwrites the last stored one instead of
                            ' repeating it.
                            k = k - 1
                        End If
                        iflag = 1
                    Else
                        ie = kelem
                    End If

                Else
                    ic = 0
                End If

                k = k + 1

                Xflow(ip, k) = xi2
                Yflow(ip, k) = yi2
                KEflow(ip, k) = ie

                x0 = xi2
                y0 = yi2

                System.Windows.Forms.Application.DoEvents()

            Loop While (iflag <= 0 And k <> Nall)

            ' k never passes Nall, so each line fits the arrays sized in DrawExecute.
            NFmax(ip) = k

        Next

    End Sub

    ''' <summary>
    ''' Draws each stored flow line as segments between consecutive points. A segment is drawn only
    ''' when both its points lie in elements with KdrawElem above 0. A point in a hidden element
    ''' breaks the line, and drawing resumes from the next shown point.
    ''' </summary>
    Private Sub FlowLineDraw(ByRef gr As Graphics, _
                                    ByVal icheck As Integer)

        Dim ip, ndraw, i, ie As Integer
        Dim xo, yo, x, y As Single
        Dim drawPen As Pen

        drawPen = New Pen(System.Drawing.Color.Blue)

        drawPen.Width = LineWidth

        For ip = 1 To Nflow

            ndraw = 0

            For i = 0 To NFmax(ip)

                ie = KEflow(ip, i)

                If (KdrawElem(ie) > 0) Then

                    If (ndraw > 0) Then
                        xo = x
                        yo = y
                    End If

                    x = Xflow(ip, i)
                    y = Yflow(ip, i)

                    XYCalc2(icheck, x, y)

                    If (ndraw > 0) Then

                        ' KFcolor picks one of ten colours; any other value keeps the colour last
                        ' set, which is blue at first.
                        Select Case KFcolor(ip)
                            Case 1
                                drawPen.Color = System.Drawing.Color.Blue
                            Case 2
                                drawPen.Color = System.Drawing.Color.Green
                            Case 3
                                drawPen.Color = System.Drawing.Color.Cyan
                            Case 4
                                drawPen.Color = System.Drawing.Color.Red
                            Case 5
                                drawPen.Color = System.Drawing.Color.Magenta
                            Case 6
                                drawPen.Color = System.Drawing.Color.Brown
                            Case 7
                                drawPen.Color = System.Drawing.Color.Orange
                            Case 8
                                drawPen.Color = System.Drawing.Color.Lime
                            Case 9
                                drawPen.Color = System.Drawing.Color.BlueViolet
                            Case 10
                                drawPen.Color = System.Drawing.Color.Olive
                        End Select


                        gr.DrawLine(drawPen, xo, yo, x, y)

                    Else

                        ndraw = 1

                    End If

                Else

                    ndraw = 0

                End If

            Next

        Next

        drawPen.Dispose()

    End Sub

    ''' <summary>
    ''' Redraws into PicImage, shows it at natural size and resets zoom and pan. InitFlag becomes 1
    ''' only after DrawExecute, so the axis range found there is kept for later redraws.
    ''' </summary>
    Private Sub InitDrawExe()

        Dim gr As Graphics

        PictureBox1.Image = PicImage

        gr = Graphics.FromImage(PictureBox1.Image)
        gr.Clear(System.Drawing.Color.White)

        DrawExecute(gr)

        DrawRatio = 1.0
        InitFlag = 1

        Xmove = 0
        Ymove = 0

        gr.Dispose()

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Searches for local coordinates (s, t), starting from the values passed in, that minimise
    ''' CalFunc's squared distance to (xc, yc). It tries one step down and one step up along each
    ''' coordinate in turn. A step that lowers the best value is kept and the relative step grows by
    ''' CInc; otherwise the step shrinks by CRed. k returns the rounds used, s0 the starting
    ''' distance and sfm the best distance.
    ''' </summary>
    Private Sub KHSolver(ByRef k As Integer, ByVal kmax As Integer, _
                                                ByRef s0 As Single, _
                                                ByRef sfm As Single, _
                                                ByRef s As Single, _
                                                ByRef t As Single, _
                                                ByVal xc As Single, _
                                                ByVal yc As Single)


        'output k: iterate times
        's,t: 終了後の座標（このルーチンでは初期推定値で）

        Dim kc, kbase, kbase2 As Integer
        Dim i, ic As Integer
        Dim dratio0, stemp, s2 As Single
        Dim xvar00() As Single
        Dim xvarsave1(), xvarsave2() As Single

        kc = 2

        Xvar(1) = s
        Xvar(2) = t

        For i = 1 To kc
            Dratio(i) = 0.1
            EpsX(i) = 0.0001
        Next

        ReDim xvar00(kc)
        ReDim xvarsave1(kc)
        ReDim xvarsave2(kc)

        k = 0

        CalFunc(s0, s, t, xc, yc)
        sfm = s0

        Do

            kbase = 0
            k = k + 1

            For i = 1 To kc

                stemp = Xvar(i)
                s2 = stemp

                ' The step is relative to the current value, with EpsX as its floor. Example: s =
                ' 0.2 with Dratio 0.1 tries 0.18 and 0.22; Dratio then becomes 0.3 after a gain or
                ' 0.02 after a miss.
                dratio0 = stemp * Dratio(i)
                If (System.Math.Abs(dratio0) < EpsX(i)) Then dratio0 = EpsX(i)

                ' kbase stays 0 only if, for both coordinates, the start value and step equal
                ' those of the previous round, meaning that round made no gain and its step could
                ' not shrink further; the loop then stops.
                If (k = 1) Then
                    kbase = 1
                Else
                    If (s2 <> xvarsave1(i)) Then
                        kbase = 1
                    ElseIf (dratio0 <> xvarsave2(i)) Then
                        kbase = 1
                    End If
                End If

                xvarsave1(i) = s2
                xvarsave2(i) = dratio0

                kbase2 = 0

                For ic = 1 To 2

                    If (ic = 1) Then
                        Xvar(i) = stemp - dratio0
                    Else
                        Xvar(i) = stemp + dratio0
                    End If

                    ' CalFunc reads both Xvar values, so the other coordinate stays at its current
                    ' best while this one moves.
                    CalFunc(xvar00(ic), Xvar(1), Xvar(2), xc, yc)
                    If (xvar00(ic) < sfm) Then
                        kbase2 = 1
                        sfm = xvar00(ic)
                        s2 = Xvar(i)
                    End If

                Next

                Xvar(i) = s2

                If (kbase2 > 0) Then
                    Dratio(i) = CInc * Dratio(i)
                Else
                    dratio0 = Dratio(i)
                    Dratio(i) = CRed * dratio0
                    ' Shrinking stops once the next step would fall under EpsX; the old factor is
                    ' kept, which lets the stop test above succeed.
                    If (System.Math.Abs(Xvar(i) * Dratio(i)) < EpsX(i)) Then Dratio(i) = dratio0
                End If

            Next i

        Loop While (k < kmax And kbase = 1)

        s = Xvar(1)
        t = Xvar(2)

    End Sub

    ''' <summary>
    ''' Redraws PicImage without resetting zoom and pan, then paints it on screen at the current
    ''' DrawRatio and offset; this also wipes any focus frame left on screen.
    ''' </summary>
    Private Sub ReDrawExe()

        Dim xpic, ypic As Integer
        Dim gr As Graphics

        PictureBox1.Image = PicImage

        gr = Graphics.FromImage(PictureBox1.Image)
        gr.Clear(System.Drawing.Color.White)

        DrawExecute(gr)

        gr.Dispose()

        gr = PictureBox1.CreateGraphics
        xpic = DrawRatio * PicImage.Width
        ypic = DrawRatio * PicImage.Height
        gr.Clear(System.Drawing.Color.White)
        gr.DrawImage(PicImage, Xmove, Ymove, xpic, ypic)
        gr.Dispose()

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Fills Shape with the eight quadratic serendipity shape functions at (s, t) in [-1, 1]. The
    ''' nodes run around the element: 1, 3, 5 and 7 are the corners (-1,-1), (1,-1), (1,1) and
    ''' (-1,1), and 2, 4, 6 and 8 are the side midpoints between them. Each function is 1 at its own
    ''' node and 0 at the other seven.
    ''' </summary>
    Private Sub ShapeFuncS(ByVal s As Single, ByVal t As Single)

        Dim sh2, th2, sths, sth, ths As Single

        sh2 = s * s
        th2 = t * t
        sths = s * t
        sth = sh2 * t
        ths = s * th2

        Shape(1) = (-1.0 + sths + sh2 + th2 - sth - ths) / 4.0
        Shape(2) = (1.0 - t - sh2 + sth) / 2.0
        Shape(3) = (-1.0 - sths + sh2 + th2 - sth + ths) / 4.0
        Shape(4) = (1.0 + s - th2 - ths) / 2.0
        Shape(5) = (-1.0 + sths + sh2 + th2 + sth + ths) / 4.0
        Shape(6) = (1.0 + t - sh2 - sth) / 2.0
        Shape(7) = (-1.0 - sths + sh2 + th2 + sth - ths) / 4.0
        Shape(8) = (1.0 - s - th2 + ths) / 2.0

    End Sub

    Private Sub TextDispAll()

        TextBox1.Text = LTrim(Str(LineWidth))

    End Sub

    ''' <summary>
    ''' Reads the line width and keeps it between 1 and 3; text that Val reads as 0, such as empty
    ''' text, becomes 1.
    ''' </summary>
    Private Sub TextInputAll()

        LineWidth = Val(TextBox1.Text)

        If (LineWidth < 1) Then
            LineWidth = 1
        ElseIf (LineWidth > 3) Then
            LineWidth = 3
        End If

    End Sub

    ''' <summary>
    ''' Interpolates the velocity at local (s, t) of element kelem from the nodal values in Tfp,
    ''' where node n keeps its x part at 2n-1 and its y part at 2n.
    ''' </summary>
    Private Sub VelCalc(ByVal kelem As Integer, _
                        ByVal s As Single, ByVal t As Single, _
                        ByRef velx As Single, ByRef vely As Single)

        Dim i, k As Integer

        ShapeFuncS(s, t)

        velx = 0
        vely = 0

        For i = 1 To 8

            k = 2 * NNelem(kelem, i)
            velx = velx + Shape(i) * Tfp(k - 1)
            vely = vely + Shape(i) * Tfp(k)

        Next

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        PrintDocument1.Print()

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Opens FL2LPos5 and closes this form.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim fl2l5 As New FL2LPos5

        fl2l5.Show()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Marks every element as shown and redraws over the full element range.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim i As Integer

        KE1 = 1
        KE2 = Nelem

        For i = 1 To Nelem
            KdrawElem(i) = 1
        Next

        ' Recomputes the axis range for all elements; the stored flow lines are reused. Icheckb 0
        ' ends the rectangle zoom's -1.
        Icheckb = 0
        InitFlag = 0

        InitDrawExe()

    End Sub

    ''' <summary>
    ''' Switches between a window filling the screen's working area (Kscreen 0) and a fixed 792 by
    ''' 603 window, calls OptFileOut, and rebuilds the bitmap at the new picture size.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        If (Kscreen = 0) Then
            Kscreen = 1
        Else
            Kscreen = 0
        End If

        OptFileOut()

        If (Kscreen = 0) Then

            Me.DesktopBounds = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
            PictureBox1.Size = New Size(Me.ClientSize.Width - 176, _
                                                Me.ClientSize.Height - 112)

        Else

            Me.SetDesktopBounds(0, 0, 792, 603)
            PictureBox1.Size = New Size(600, 450)

        End If

        DrawAreaSet()

        PicImage = New System.Drawing.Bitmap(PictureBox1.Width, PictureBox1.Height)

        InitDrawExe()

    End Sub

    ''' <summary>
    ''' Redraws at natural size, undoing wheel zoom and pan but keeping the current element range.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        InitDrawExe()

    End Sub

    ''' <summary>
    ''' Draws the dashed frame between the two Xmouse/Ymouse corners in screen coordinates, sorting
    ''' the corners first so width and height are not negative. DrawReversibleFrame inverts the
    ''' pixels, so drawing the same frame twice removes it; MouseMove relies on this.
    ''' </summary>
    Private Sub DrawFocusRect2()

        Dim oPt0, oPt1 As System.Drawing.Point
        Dim FocusRect As System.Drawing.Rectangle

        If (Xmouse(1) <= Xmouse(2)) Then

            oPt0.X = Xmouse(1)
            oPt1.X = Xmouse(2)

        Else

            oPt0.X = Xmouse(2)
            oPt1.X = Xmouse(1)

        End If

        If (Ymouse(1) <= Ymouse(2)) Then

            oPt0.Y = Ymouse(1)
            oPt1.Y = Ymouse(2)

        Else

            oPt0.Y = Ymouse(2)
            oPt1.Y = Ymouse(1)

        End If

        oPt0 = PictureBox1.PointToScreen(oPt0)
        oPt1 = PictureBox1.PointToScreen(oPt1)

        FocusRect.X = oPt0.X
        FocusRect.Y = oPt0.Y
        FocusRect.Width = oPt1.X - oPt0.X
        FocusRect.Height = oPt1.Y - oPt0.Y

        ControlPaint.DrawReversibleFrame(FocusRect, Color.DarkGray, _
                                            System.Windows.Forms.FrameStyle.Dashed)

    End Sub

    ''' <summary>
    ''' A left press inside the picture box starts a focus frame; a middle press there starts a pan.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

        If (e.Button = Windows.Forms.MouseButtons.Left) Then

            If (e.X > 0 And e.Y > 0 And e.X < PictureBox1.Width And e.Y < PictureBox1.Height) Then

                Xmb = e.X
                Ymb = e.Y

                Xmouse(1) = Xmb
                Ymouse(1) = Ymb

                ' The press point stays the frame's anchor; a click without a drag gives an
                ' empty frame.
                Xma = Xmb
                Yma = Ymb
                Xmouse(2) = Xmb
                Ymouse(2) = Ymb

                KmouseDrag = 1

            End If

        ElseIf (e.Button = Windows.Forms.MouseButtons.Middle) Then

            If (e.X > 0 And e.Y > 0 And e.X < PictureBox1.Width And e.Y < PictureBox1.Height) Then

                Xm0 = e.X
                Ym0 = e.Y
                ' A release without a drag then moves nothing.
                Xm1 = Xm0
                Ym1 = Ym0

            End If

        End If

    End Sub

    Private Sub PictureBox1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter

        PictureBox1.Select()

    End Sub

    ''' <summary>
    ''' A left drag erases the previous frame and draws a new one from the press point to the
    ''' cursor. A middle drag repaints PicImage shifted by the drag without changing Xmove and
    ''' Ymove; MouseUp commits the shift.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        Dim k As Integer

        If (e.Button = Windows.Forms.MouseButtons.Left) Then

            If (e.X <> Xmb Or e.Y <> Ymb) Then

                If (e.X > 0 And e.Y > 0 And e.X < PictureBox1.Width And e.Y < PictureBox1.Height) Then

                    ' KmouseDrag 2 means a frame is still on screen, and drawing it again inverts
                    ' it away.
                    If (KmouseDrag > 1) Then

                        DrawFocusRect2()
                        KmouseDrag = 1

                    End If

                    Xmb = e.X
                    Ymb = e.Y

                    Xmouse(1) = Xma
                    Ymouse(1) = Yma
                    Xmouse(2) = Xmb
                    Ymouse(2) = Ymb

                    If (Xmouse(1) > Xmouse(2)) Then

                        k = Xmouse(1)
                        Xmouse(1) = Xmouse(2)
                        Xmouse(2) = k

                    End If

                    If (Ymouse(1) > Ymouse(2)) Then

                        k = Ymouse(1)
                        Ymouse(1) = Ymouse(2)
                        Ymouse(2) = k

                    End If

                    XYfocus.X = Xmouse(1)
                    XYfocus.Y = Ymouse(1)
                    XYfocus.Width = Xmouse(2) - Xmouse(1)
                    XYfocus.Height = Ymouse(2) - Ymouse(1)

                    DrawFocusRect2()
                    KmouseDrag = 2

                End If

            End If

        ElseIf (e.Button = Windows.Forms.MouseButtons.Middle) Then

            ' A five-pixel dead zone around the press point and the last repaint keeps small
            ' jitter from causing repaints.
            k = 5

            If (Math.Abs(e.X - Xm0) > k Or Math.Abs(e.Y - Ym0) > k) Then
                If (Math.Abs(e.X - Xm1) > k Or Math.Abs(e.Y - Ym1) > k) Then
                    If (e.X > 0 And e.Y > 0 And e.X < PictureBox1.Width And e.Y < PictureBox1.Height) Then

                        Xm1 = e.X
                        Ym1 = e.Y

                        Dim xpic, ypic As Integer
                        Dim xmv, ymv As Single
                        Dim gr As Graphics

                        xmv = Xmove + Xm1 - Xm0
                        ymv = Ymove + Ym1 - Ym0

                        gr = PictureBox1.CreateGraphics()
                        xpic = DrawRatio * PicImage.Width
                        ypic = DrawRatio * PicImage.Height
                        gr.Clear(System.Drawing.Color.White)
                        gr.DrawImage(PicImage, xmv, ymv, xpic, ypic)
                        gr.Dispose()

                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' A left release removes the frame and, if the user agrees, zooms to the elements inside it;
    ''' otherwise it just repaints. A middle release adds the drag to the stored pan offset.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp

        Dim gr As Graphics
        Dim kbase, KEk1, KEk2, i As Integer
        Dim xk1, yk1, xk2, yk2 As Single

        If (e.Button = Windows.Forms.MouseButtons.Left) Then

            gr = PictureBox1.CreateGraphics()

            kbase = 0

            DrawFocusRect(gr)

            xk1 = Xmouse(1)
            yk1 = Ymouse(1)
            xk2 = Xmouse(2)
            yk2 = Ymouse(2)

            If (MsgBox("選択領域を拡大しますか？", _
                        MsgBoxStyle.YesNo, _
                        "画像の拡大") = MsgBoxResult.Yes) Then


                ' Converts screen to bitmap coordinates by undoing pan, then zoom. Example: Xmove
                ' 50 and DrawRatio 2 take screen x 250 to bitmap x 100.
                Xmouse(1) = (xk1 - Xmove) / DrawRatio
                Ymouse(1) = (yk1 - Ymove) / DrawRatio
                Xmouse(2) = (xk2 - Xmove) / DrawRatio
                Ymouse(2) = (yk2 - Ymove) / DrawRatio

                MouseCalc2()

                ' Saves the current range and shown flags so that a zoom catching no element can
                ' restore them.
                KEk1 = KE1
                KEk2 = KE2

                Dim kdraw(Nelem) As Integer

                For i = KEk1 To KEk2
                    kdraw(i) = KdrawElem(i)
                Next

                ElemSearch2(KE1, KE2)

                If (KE1 < 1) Then
                    MsgBox("拡大する要素がありません！", _
                            MsgBoxStyle.OkOnly, _
                            "操作エラー")
                    KE1 = KEk1
                    KE2 = KEk2
                    For i = KEk1 To KEk2
                        KdrawElem(i) = kdraw(i)
                    Next
                Else

                    kbase = 1

                End If

            End If

            If (kbase = 0) Then

                ReDrawExe()

            Else

                ' A successful zoom redraws with the new element range: InitFlag 0 refits the axes
                ' to it, Icheckb -1 marks the zoom, and a new bitmap drops the old scaled view.
                Icheckb = -1
                KmouseDrag = 0
                InitFlag = 0

                PicImage = New System.Drawing.Bitmap(PictureBox1.Width, PictureBox1.Height)
                InitDrawExe()

            End If

            gr.Dispose()

            KmouseDrag = 0

        ElseIf (e.Button = Windows.Forms.MouseButtons.Middle) Then

            Xmove = Xmove + Xm1 - Xm0
            Ymove = Ymove + Ym1 - Ym0

        End If

    End Sub

    ''' <summary>
    ''' Zooms the on-screen copy by 10% per wheel event about the cursor, keeping the bitmap point
    ''' under the cursor fixed. Example: from Xmove 0 and ratio 1 with the cursor at x 100, zooming
    ''' in gives ratio 1.1 and Xmove -10, and that point is drawn at -10 + 1.1*100 = 100.
    ''' </summary>
    Private Sub PictureBox1_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel

        Dim xpic, ypic, xp, yp As Integer
        Dim drr As Single
        Dim gr As Graphics

        If (e.Delta <> 0) Then

            xp = e.X - Xmove
            yp = e.Y - Ymove

            gr = PictureBox1.CreateGraphics()

            If (e.Delta > 0) Then
                drr = 1.1
            Else
                drr = 0.9
            End If

            DrawRatio = drr * DrawRatio
            Xmove = e.X - drr * xp
            Ymove = e.Y - drr * yp

            xpic = DrawRatio * PicImage.Width
            ypic = DrawRatio * PicImage.Height

            gr.Clear(System.Drawing.Color.White)
            gr.DrawImage(PicImage, Xmove, Ymove, xpic, ypic)
            gr.Dispose()

        End If

    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim gr As System.Drawing.Graphics
        Dim fnt As System.Drawing.Font
        Dim fntTitle As System.Drawing.Font
        Dim brush As System.Drawing.Brush
        Dim lineY As Integer

        gr = e.Graphics
        fntTitle = New System.Drawing.Font("ＭＳ ゴシック", 12)
        fnt = New System.Drawing.Font("ＭＳ ゴシック", 10)
        brush = New System.Drawing.SolidBrush(Color.Black)

        gr.DrawString(Title, fntTitle, brush, 20, 20)

        gr.DrawString(LabBuf, fnt, brush, 20, 40)

        lineY = 40

        If (Kaxis > 0) Then

            lineY = lineY + 20
            gr.DrawString("    ＜右直角回転で表示＞", fnt, brush, 20, lineY)

        End If

        lineY = lineY + 20
        gr.DrawString(Lab5Buf, fnt, brush, 20, lineY)

        lineY = lineY + 20
        gr.DrawImage(PictureBox1.Image, 20, lineY, 600, 450)
        fntTitle.Dispose()
        fnt.Dispose()
        brush.Dispose()

    End Sub

    ''' <summary>
    ''' Sizes the window and builds the label text, then sets Kinit, KmouseDrag and InitFlag to 0 so
    ''' the first InitDrawExe traces the flow lines and fits the axes.
    ''' </summary>
    Private Sub FL2LPos6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strBuf As String
        Dim timeV As Single

        ReDim Xmouse(2)
        ReDim Ymouse(2)

        If (Kscreen = 0) Then

            Me.DesktopBounds = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
            PictureBox1.Size = New Size(Me.ClientSize.Width - 176, _
                                                Me.ClientSize.Height - 112)

        Else

            Me.SetDesktopBounds(0, 0, 792, 603)
            PictureBox1.Size = New Size(600, 450)

        End If

        If (Mstat = 0) Then
            LabBuf = ""
        Else
            ' Example: TimeMax 10, Ktime 3 and Ntime 5 show a time of 6.
            timeV = TimeMax * Ktime / Ntime
            LabBuf = "時間＝" & Str(timeV)
        End If

        Lab5Buf = "流跡線図　　　軸方向長さの基準分割数＝" & Str(MeshStd)

        If (Kaxis > 0) Then
            Label3.Visible = True
        Else
            Label3.Visible = False
        End If

        strBuf = Title
        If (Mstat > 0) Then strBuf = strBuf & "　　　" & LabBuf

        Label1.Text = strBuf & vbCrLf & Lab5Buf

        If (KcomSide = 0) Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If

        LineWidth = 1
        TextDispAll()

        Kinit = 0

        KmouseDrag = 0

        InitFlag = 0

        DrawAreaSet()

        PicImage = New System.Drawing.Bitmap(PictureBox1.Width, PictureBox1.Height)

        InitDrawExe()

    End Sub

    ''' <summary>
    ''' Acts only after the first draw: keeps the window at least 792 by 603, fits the picture box,
    ''' and redraws into a new bitmap. InitFlag stays 0 during the draw so the axes are refitted to
    ''' the new size, and zoom and pan are reset.
    ''' </summary>
    Private Sub FL2LPos6_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        If (InitFlag > 0) Then

            If (Me.Width < 792) Then Me.Width = 792
            If (Me.Height < 603) Then Me.Height = 603

            PictureBox1.Size = New Size(Me.ClientSize.Width - 176, _
                                                Me.ClientSize.Height - 112)

            If (Kaxis > 0) Then
                Label3.Visible = True
            Else
                Label3.Visible = False
            End If

            InitFlag = 0
            PicImage = New System.Drawing.Bitmap(PictureBox1.Width, PictureBox1.Height)

            PictureBox1.Image = PicImage

            Dim gr As Graphics

            gr = Graphics.FromImage(PictureBox1.Image)

            DrawAreaSet()
            gr.Clear(System.Drawing.Color.White)
            DrawExecute(gr)

            DrawRatio = 1.0
            Xmove = 0
            Ymove = 0

            gr.Dispose()

            InitFlag = 1

        End If

    End Sub

    ''' <summary>
    ''' Chooses the mesh outline (KcomSide 0), or in RadioButton2 the element sides. Neither handler
    ''' redraws, so the picture changes at the next draw.
    ''' </summary>
    Private Sub RadioButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.Click

        KcomSide = 0
        OptFileOut()

    End Sub

    Private Sub RadioButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.Click

        KcomSide = 1
        OptFileOut()

    End Sub

End Class
