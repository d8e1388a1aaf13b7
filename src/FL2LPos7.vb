' Traces particle paths through a mesh of eight-node quadratic elements in a nodal velocity field,
' then draws and animates markers moving along them. The form's Load event must run first: it
' sizes the form and fills the text boxes, then InitialSetS sizes the path arrays and runs
' FlowLineCalc2, and InitialSetA places the markers. FlowLineCalc2 finds the element holding each
' point with ElemFix and ElemCheck, inverts the element mapping with KHSolver, interpolates
' velocity with VelCalc, and steps a fixed distance DeltaStd. Drawing goes into the PicImage
' bitmap through DrawExecute. Wheel zoom and middle-button pan only rescale or shift that bitmap
' on screen through DrawRatio, Xmove and Ymove, while a left-button rectangle refits the axes and
' redraws.
Imports System.Math

Public Class FL2LPos7

    '*STAR variables
    Dim PicImage As Bitmap
    ''' <summary>
    ''' Status line for the print page and Label1, built in Load from MeshStd.
    ''' </summary>
    Dim Lab5Buf As String
    ''' <summary>
    ''' Empty unless Mstat &gt; 0, when it holds the time label computed in Load.
    ''' </summary>
    Dim LabBuf As String
    ''' <summary>
    ''' 0 in the normal view and -1 after a rectangle zoom; DrawExecute passes it to AxisCheck and
    ''' draws CenterLine only while it is not negative.
    ''' </summary>
    Dim Icheckb As Integer
    ''' <summary>
    ''' 0 means the next DrawExecute refits the axes through AxisCheck; InitDrawExe sets it to 1
    ''' after drawing, and ResizeEnd does nothing while it is 0.
    ''' </summary>
    Dim InitFlag As Integer
    ''' <summary>
    ''' 1 after a left press, 2 once a dashed frame is on screen, so the next move knows to erase it
    ''' by drawing it again; 0 when idle.
    ''' </summary>
    Dim KmouseDrag As Integer
    Dim KpartSelect As Integer
    Dim LineWidth As Integer
    ''' <summary>
    ''' Number of markers per path, read from TextBox3 and never below 1.
    ''' </summary>
    Dim NFdisp As Integer
    ''' <summary>
    ''' Number of animation frames, read from TextBox2 and never below 6.
    ''' </summary>
    Dim NFrame As Integer
    ''' <summary>
    ''' KHSolver multiplies a variable's step ratio by CInc after a successful probe and by CRed
    ''' after a failed one; InitialSetS sets them to 3 and 0.2.
    ''' </summary>
    Dim CInc As Single
    Dim CRed As Single
    ''' <summary>
    ''' Distance moved per tracing step: the larger axis span divided by MeshStd.
    ''' </summary>
    Dim DeltaStd As Single
    ''' <summary>
    ''' Time each marker advances per frame, set by InitialSetA.
    ''' </summary>
    Dim DeltaTime As Single
    ''' <summary>
    ''' Screen scale of the bitmap; InitDrawExe and ResizeEnd reset it to 1, and each wheel notch
    ''' multiplies it by 1.1 or 0.9.
    ''' </summary>
    Dim DrawRatio As Single
    ''' <summary>
    ''' Largest end time over all paths.
    ''' </summary>
    Dim TimeFlowMax As Single
    ''' <summary>
    ''' Seconds to wait between frames; 0 means no wait.
    ''' </summary>
    Dim TimeWait As Single
    ''' <summary>
    ''' Middle-button press point; Xm1 and Ym1 hold the last drag point that was redrawn.
    ''' </summary>
    Dim Xm0 As Single
    Dim Ym0 As Single
    Dim Xm1 As Single
    Dim Ym1 As Single
    ''' <summary>
    ''' Latest left-button position during a drag.
    ''' </summary>
    Dim Xmb As Single
    Dim Ymb As Single
    ' The point where the left button was pressed.
    Dim Xma As Single
    Dim Yma As Single
    ''' <summary>
    ''' Screen offset of the bitmap's top-left corner, set by panning and by wheel zoom.
    ''' </summary>
    Dim Xmove As Single
    Dim Ymove As Single
    ''' <summary>
    ''' Rectangle rebuilt on each left-button drag from the sorted corner points.
    ''' </summary>
    Dim XYfocus As Rectangle
    ''' <summary>
    ''' KEflow(l, it) is the element holding point it of path l; Xflow, Yflow and TimeFlow are
    ''' indexed the same way, from 0 to NFmax(l), with TimeFlow the time taken to reach each point.
    ''' </summary>
    Dim KEflow(,) As Integer
    Dim NFmax() As Integer
    ''' <summary>
    ''' NPflow(l, k) is the path index where marker k of path l is drawn, and TimeSum(l, k) is that
    ''' marker's running time along the path.
    ''' </summary>
    Dim NPflow(,) As Integer
    ''' <summary>
    ''' Dratio, EpsX and Xvar are working state of KHSolver, for the two variables s and t at
    ''' indices 1 and 2.
    ''' </summary>
    Dim Dratio(2) As Single
    Dim EpsX(2) As Single
    ''' <summary>
    ''' Shape(1..8) holds the last values computed by ShapeFuncS.
    ''' </summary>
    Dim Shape(8) As Single
    Dim TimeFlow(,) As Single
    Dim TimeSum(,) As Single
    Dim Xflow(,) As Single
    Dim Yflow(,) As Single
    Dim Xvar(2) As Single

    ''' <summary>
    ''' Returns in sf the squared distance between (xc, yc) and the point that local coordinates (s,
    ''' t) map to, weighting XE and YE by the shape functions. XE and YE must already hold the
    ''' current element's nodes, as ElemCheck or CrossPoint leave them.
    ''' </summary>
    Private Sub CalFunc(ByRef sf As Single, _
                        ByVal s As Single, ByVal t As Single, _
                        ByVal xc As Single, ByVal yc As Single)

        Dim i As Integer
        Dim xp As Single
        Dim yp As Single
        Dim dx As Single
        Dim dy As Single

        Call ShapeFuncS(s, t)
        xp = 0.0
        yp = 0.0
        For i = 1 To 8
            xp = xp + Shape(i) * XE(i)
            yp = yp + Shape(i) * YE(i)
        Next i
        dx = xp - xc
        dy = yp - yc
        sf = dx * dx + dy * dy

    End Sub

    ''' <summary>
    ''' Finds where the segment (x1,y1)-(x2,y2) meets a straight edge between consecutive nodes of
    ''' element ie, with node 8 joined back to node 1. Sets ic to 1 with the point in xc, yc for the
    ''' first edge hit, or leaves ic at 0.
    ''' </summary>
    Private Sub CrossPoint(ByRef ic As Integer, _
                           ByVal ie As Integer, _
                           ByVal x1 As Single, ByVal y1 As Single, _
                           ByVal x2 As Single, ByVal y2 As Single, _
                           ByRef xc As Single, ByRef yc As Single)

        Dim i As Integer
        Dim j As Integer
        Dim i1 As Integer
        Dim eps As Single
        Dim a1 As Single, a2 As Single
        Dim b1 As Single, b2 As Single
        Dim c1 As Single, c2 As Single
        Dim d As Single
        Dim x3 As Single, x4 As Single
        Dim y3 As Single, y4 As Single
        Dim w1 As Single, w2 As Single
        Dim w3 As Single, w4 As Single
        Dim xp As Single, yp As Single

        ' Tolerance that lets the intersection lie a little past a segment end, so a point that
        ' lands exactly on a node or edge is still accepted.
        eps = DeltaStd * 0.001

        ' Also reloads XE and YE with this element's nodes, which the next KHSolver call depends
        ' on.
        For i = 1 To 8
            i1 = NNelem(ie, i)
            XE(i) = X(i1)
            YE(i) = Y(i1)
        Next i
        ic = 0
        ' Each line is written as a*x + b*y = c. For example, the segment (0,0)-(2,0) gives a1 =
        ' 0, b1 = -2 and c1 = 0.
        a1 = y2 - y1
        b1 = -(x2 - x1)
        c1 = a1 * x1 + b1 * y1
        For i = 1 To 8
            x3 = XE(i)
            y3 = YE(i)
            j = i + 1
            If j > 8 Then j = 1
            x4 = XE(j)
            y4 = YE(j)
            a2 = y4 - y3
            b2 = -(x4 - x3)
            c2 = a2 * x3 + b2 * y3
            ' Cramer's rule; d = 0 means the two lines are parallel and that edge is skipped. With
            ' the edge (1,-1)-(1,1), a2 = 2, b2 = 0 and c2 = 2, so d = 4, xp = 1 and yp = 0.
            d = a1 * b2 - a2 * b1
            If d <> 0 Then
                xp = (c1 * b2 - c2 * b1) / d
                yp = (c2 * a1 - c1 * a2) / d
                ' (xp - x1)*(xp - x2) is zero or negative only when xp lies between x1 and x2. In
                ' the example it is 1 * -1 = -1, so the point is on the segment.
                w1 = (xp - x1) * (xp - x2)
                w2 = (yp - y1) * (yp - y2)
                If (w1 < eps And w2 < eps) Then
                    w3 = (xp - x3) * (xp - x4)
                    w4 = (yp - y3) * (yp - y4)
                    If (w3 < eps And w4 < eps) Then
                        xc = xp
                        yc = yp
                        ic = 1
                        Exit Sub
                    End If
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Keeps a 40-pixel margin on each side; it reads the picture box size, so it must run after
    ''' any resize.
    ''' </summary>
    Private Sub DrawAreaSet()

        Xlower = 40.0
        Xupper = PictureBox1.Width - 40
        Ylower = 40.0
        Yupper = PictureBox1.Height - 40

    End Sub

    ''' <summary>
    ''' Draws the full view into gr in layers: centre line, element outline or element edges, then
    ''' paths and markers. The line width is reread from its text box first.
    ''' </summary>
    Private Sub DrawExecute(ByRef gr As Graphics)

        Call TextInputAll()
        Dim DotX As Single
        Dim DotY As Single
        Dim icheck As Integer
        Dim rangeX As Single
        Dim rangeY As Single
        Dim ratio As Single

        DotX = gr.DpiX
        DotY = gr.DpiY
        rangeX = Xupper - Xlower
        rangeY = Yupper - Ylower
        icheck = Icheckb

        If (Ntype = 4 And icheck >= 0) Then
            Call CenterLine(gr, Kaxis)
        End If

        ' Axes are refitted to elements KE1..KE2, with a ratio of 1.2, only on the first draw
        ' after a reset; later frames keep the same scale, so markers do not jump.
        If (InitFlag = 0) Then
            ratio = 1.2
            Call AxisCheck(icheck, KE1, KE2, ratio, XaxisMin, XaxisMax, YaxisMin, YaxisMax)
        End If

        Call DrawScale(Kaxis, DotX, DotY, rangeX, rangeY, XaxisMin, XaxisMax, YaxisMin, YaxisMax)

        ' KcomSide, set by the radio buttons, chooses between the outline and every element's
        ' edges.
        If (KcomSide = 0) Then
            Call OutlineDraw(gr, Kaxis, KE1, KE2)
        Else
            Call ElemSideDraw(gr, KE1, KE2)
        End If

        Call FlowLineDraw2(gr, Kaxis)

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Same layers as DrawExecute but with no axis fitting or DrawScale, so it relies on the scale
    ''' left by an earlier DrawExecute.
    ''' </summary>
    Private Sub DrawExecute2x(ByRef gr As Graphics)

        Dim icheck As Integer

        icheck = Icheckb
        If (Ntype = 4 And icheck >= 0) Then
            Call CenterLine(gr, Kaxis)
        End If

        If (KcomSide = 0) Then
            Call OutlineDraw(gr, Kaxis, KE1, KE2)
        Else
            Call ElemSideDraw(gr, KE1, KE2)
        End If

        Call FlowLineDraw2(gr, Kaxis)

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Sets ic to 1 when (xb, yb) lies inside element ie. As a side effect XE and YE always end up
    ''' holding this element's nodes, even when the point is rejected.
    ''' </summary>
    Private Sub ElemCheck(ByRef ic As Integer, _
                          ByVal ie As Integer, ByVal xb As Single, ByVal yb As Single)

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim L As Integer
        Dim kpass As Integer
        Dim j1 As Integer
        Dim j2 As Integer
        Dim ip As Integer
        Dim area As Single
        Dim xmin As Single
        Dim xmax As Single
        Dim ymin As Single
        Dim ymax As Single
        Dim x0 As Single, x1 As Single
        Dim y0 As Single, y1 As Single
        Dim a(3) As Single
        Dim b(3) As Single

        ic = 0
        For i = 1 To 8
            ip = NNelem(ie, i)
            XE(i) = X(ip)
            YE(i) = Y(ip)
            If i = 1 Then
                xmax = XE(i)
                xmin = xmax
                ymax = YE(i)
                ymin = ymax
            Else
                If XE(i) < xmin Then
                    xmin = XE(i)
                ElseIf XE(i) > xmax Then
                    xmax = XE(i)
                End If
                If YE(i) < ymin Then
                    ymin = YE(i)
                ElseIf YE(i) > ymax Then
                    ymax = YE(i)
                End If
            End If
        Next i

        ' A bounding-box test rejects most elements before the more costly triangle tests.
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

        ' The element is split into eight triangles, each made of one edge and the mean of the
        ' eight nodes, which is stored in a(3), b(3).
        If (kpass = 0) Then
            x1 = 0.0
            y1 = 0.0
            For i = 1 To 8
                x1 = x1 + XE(i)
                y1 = y1 + YE(i)
            Next i
            a(3) = x1 / 8.0
            b(3) = y1 / 8.0

            For i = 1 To 8
                ' j2 is the node after j1, with node 8 wrapping to node 1.
                Select Case i
                    Case 1
                        j1 = 1 : j2 = 2
                    Case 2
                        j1 = 2 : j2 = 3
                    Case 3
                        j1 = 3 : j2 = 4
                    Case 4
                        j1 = 4 : j2 = 5
                    Case 5
                        j1 = 5 : j2 = 6
                    Case 6
                        j1 = 6 : j2 = 7
                    Case 7
                        j1 = 7 : j2 = 8
                    Case 8
                        j1 = 8 : j2 = 1
                End Select
                a(1) = XE(j1)
                b(1) = YE(j1)
                a(2) = XE(j2)
                b(2) = YE(j2)
                L = 0
                ' The point is inside a triangle when AreaCalc gives no negative value for any of
                ' its three sides; one such triangle is enough.
                For j = 1 To 3
                    x0 = a(j)
                    y0 = b(j)
                    k = j + 1
                    If k > 3 Then
                        k = 1
                    End If
                    x1 = a(k)
                    y1 = b(k)
                    Call AreaCalc(area, x0, y0, x1, y1, xb, yb)
                    If area < 0.0 Then
                        L = 1
                        Exit For
                    End If
                Next j
                If L = 0 Then
                    ic = 1
                    Exit Sub
                End If
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Linear search over all elements. The first element containing the point wins, so a point on
    ''' a shared edge goes to the lower-numbered element. Returns ik = 0 with kelem set, or ik = -1
    ''' and kelem = 0.
    ''' </summary>
    Private Sub ElemFix(ByRef ik As Integer, ByRef kelem As Integer, _
                        ByVal xi As Single, ByVal yi As Single)

        Dim ie As Integer
        Dim ic As Integer

        kelem = 0
        For ie = 1 To Nelem
            Call ElemCheck(ic, ie, xi, yi)
            If ic > 0 Then
                ik = 0
                kelem = ie
                Exit For
            End If
        Next ie
        If kelem = 0 Then
            ik = -1
        End If

    End Sub

    ''' <summary>
    ''' Draws each visible element as a closed eight-segment polygon. Starting from node 8 makes the
    ''' first segment the closing edge 8 to 1.
    ''' </summary>
    Private Sub ElemSideDraw(ByRef gr As Graphics, _
                             ByVal k1 As Integer, ByVal k2 As Integer)

        Dim ie As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim xa As Single
        Dim ya As Single
        Dim xb As Single
        Dim yb As Single

        For ie = k1 To k2
            If (KdrawElem(ie) > 0) Then
                j = NNelem(ie, 8)
                xa = X(j)
                ya = Y(j)
                Call XYCalc2(Kaxis, xa, ya)
                For i = 1 To 8
                    k = NNelem(ie, i)
                    xb = X(k)
                    yb = Y(k)
                    Call XYCalc2(Kaxis, xb, yb)
                    gr.DrawLine(Pens.Black, xa, ya, xb, yb)
                    xa = xb
                    ya = yb
                Next i
            End If
        Next ie

    End Sub

    ''' <summary>
    ''' Builds every path step by step from its start point, filling Xflow, Yflow, KEflow, TimeFlow
    ''' and NFmax. If a start point lies in no element, it returns ik &lt; 0 and stops without
    ''' tracing the remaining paths.
    ''' </summary>
    Private Sub FlowLineCalc2(ByRef ik As Integer)

        System.Windows.Forms.Application.DoEvents()

        Dim l As Integer
        Dim it As Integer
        Dim ite As Integer
        Dim k As Integer
        Dim kbuf As Integer
        Dim kelem As Integer
        Dim kf As Integer
        Dim kif As Integer
        Dim kx As Integer
        Dim v As Single
        Dim deltt As Single
        Dim sbuf As Single
        Dim sbuf2 As Single
        Dim vx As Single
        Dim vy As Single
        Dim xb As Single
        Dim yb As Single
        Dim s As Single
        Dim t As Single
        Dim x As Single
        Dim y As Single
        Dim x2 As Single
        Dim y2 As Single

        For l = 1 To Nflow
            xb = Xstart(l)
            yb = Ystart(l)
            Call ElemFix(ik, kelem, xb, yb)
            If ik < 0 Then
                MsgBox("流跡線" + LTrim(Str(l)) + "の始点が構造内に存在しません！", , "データエラー")
                Exit Sub
            End If
            it = 0
            Xflow(l, it) = xb
            Yflow(l, it) = yb
            KEflow(l, it) = kelem
            TimeFlow(l, it) = 0.0
            ' kf becomes 1 when the path leaves the mesh. k = 1 means the element has just
            ' changed, so KHSolver starts again from s = t = 0.2 instead of the previous local
            ' coordinates.
            kf = 0
            k = 1
            Do
                If (k > 0) Then
                    s = 0.2
                    t = 0.2
                End If
                ' KHSolver inverts the element mapping for (xb, yb). This works because XE and YE
                ' still hold kelem's nodes from the last ElemCheck, ElemFix or CrossPoint call.
                Call KHSolver(ite, 100, sbuf, sbuf2, s, t, xb, yb)
                Call VelCalc(kelem, s, t, vx, vy)
                v = Sqrt(vx * vx + vy * vy)
                ' The flow stands still here, so the line ends at this point.
                If v = 0 Then Exit Do
                ' The time step is chosen so that every step covers the same distance. For
                ' example, DeltaStd 0.5 at speed 2 gives deltt 0.25.
                deltt = DeltaStd / v
                x = xb + vx * deltt
                y = yb + vy * deltt
                Call ElemCheck(kbuf, kelem, x, y)
                ' If the new point is in no element, the step is cut at the edge of the current
                ' element and the time is scaled to the shorter length. If no edge crossing is
                ' found, the previous point is stored again at the same index instead of being
                ' appended.
                If (kbuf = 0) Then
                    k = 1
                    Call ElemFix(kif, kx, x, y)
                    If (kif < 0) Then
                        Call CrossPoint(kbuf, kelem, xb, yb, x, y, x2, y2)
                        If (kbuf > 0) Then
                            x = x2
                            y = y2
                            deltt = CSng(Sqrt((x - xb) ^ 2 + (y - yb) ^ 2)) / v
                        Else
                            x = xb
                            y = yb
                            it = it - 1
                            deltt = 0.0
                        End If
                        kf = 1
                    Else
                        kelem = kx
                    End If
                Else
                    k = 0
                End If
                it = it + 1
                Xflow(l, it) = x
                Yflow(l, it) = y
                KEflow(l, it) = kelem
                TimeFlow(l, it) = TimeFlow(l, it - 1) + deltt
                xb = x
                yb = y
                System.Windows.Forms.Application.DoEvents()
            Loop Until kf > 0 Or it = Nall
            NFmax(l) = it
        Next l

    End Sub

    ''' <summary>
    ''' Draws each path as segments between consecutive stored points, then a filled circle at each
    ''' marker. Both are skipped in elements whose KdrawElem is not positive.
    ''' </summary>
    Private Sub FlowLineDraw2(ByRef gr As Graphics, ByVal icheck As Integer)

        Dim l As Integer
        Dim k As Integer
        Dim j As Integer
        Dim kk As Integer
        Dim kx As Integer
        Dim ic As Integer
        Dim size As Single
        Dim size2 As Single
        Dim xb As Single
        Dim yb As Single
        Dim x As Single
        Dim y As Single
        Dim xa As Single
        Dim ya As Single

        Dim b As New SolidBrush(Color.Blue)
        Dim p As New Pen(Color.Blue)

        p.Width = LineWidth
        For l = 1 To Nflow
            kx = NFmax(l)
            ' ic is 1 while the previous point was drawable. A hidden element resets it, so the
            ' line breaks there instead of bridging the gap.
            ic = 0
            For k = 0 To kx
                kk = KEflow(l, k)
                If (KdrawElem(kk) > 0) Then
                    If (ic > 0) Then
                        xb = xa
                        yb = ya
                    End If
                    xa = Xflow(l, k)
                    ya = Yflow(l, k)
                    Call XYCalc2(icheck, xa, ya)
                    If (ic > 0) Then
                        ' Colour codes 1 to 10 pick the pen; any other code keeps the colour left
                        ' from the previous segment.
                        Select Case KFcolor(l)
                            Case Is = 1
                                p.Color = Color.Blue
                            Case Is = 2
                                p.Color = Color.Green
                            Case Is = 3
                                p.Color = Color.Cyan
                            Case Is = 4
                                p.Color = Color.Red
                            Case Is = 5
                                p.Color = Color.Magenta
                            Case Is = 6
                                p.Color = Color.Brown
                            Case Is = 7
                                p.Color = Color.Orange
                            Case Is = 8
                                p.Color = Color.Lime
                            Case Is = 9
                                p.Color = Color.BlueViolet
                            Case Is = 10
                                p.Color = Color.Olive
                        End Select
                        gr.DrawLine(p, xb, yb, xa, ya)
                    Else
                        ic = 1
                    End If
                Else
                    ic = 0
                End If
            Next k
        Next l

        ' Marker radius is twice the line width. For example, LineWidth 2 gives a circle 8 pixels
        ' across, centred on the point.
        size2 = 2 * LineWidth
        For l = 1 To Nflow
            Select Case KFcolor(l)
                Case Is = 1
                    b.Color = Color.Blue
                Case Is = 2
                    b.Color = Color.Green
                Case Is = 3
                    b.Color = Color.Cyan
                Case Is = 4
                    b.Color = Color.Red
                Case Is = 5
                    b.Color = Color.Magenta
                Case Is = 6
                    b.Color = Color.Brown
                Case Is = 7
                    b.Color = Color.Orange
                Case Is = 8
                    b.Color = Color.Lime
                Case Is = 9
                    b.Color = Color.BlueViolet
                Case Is = 10
                    b.Color = Color.Olive
            End Select
            For k = 1 To NFdisp
                j = NPflow(l, k)
                kk = KEflow(l, j)
                If (KdrawElem(kk) > 0) Then
                    x = Xflow(l, j)
                    y = Yflow(l, j)
                    Call XYCalc2(icheck, x, y)
                    size = 2.0 * size2
                    gr.FillEllipse(b, x - size2, y - size2, size, size)
                End If
            Next k
        Next l

        p.Dispose()
        b.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a fresh full view into PicImage and resets the screen scale and offset. Setting
    ''' InitFlag to 1 afterwards keeps the fitted axes for later frames.
    ''' </summary>
    Private Sub InitDrawExe()

        Dim gr As Graphics

        PictureBox1.Image = PicImage
        gr = Graphics.FromImage(PictureBox1.Image)
        gr.Clear(Color.White)
        Call DrawExecute(gr)
        DrawRatio = 1.0
        InitFlag = 1
        Xmove = 0.0
        Ymove = 0.0
        gr.Dispose()
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Rereads the animation settings and puts every path's markers back at their start positions.
    ''' The ReDim calls clear any earlier marker state.
    ''' </summary>
    Public Sub InitialSetA()

        Call TextInputAnim()

        Dim j As Integer
        Dim k As Integer
        Dim it As Integer
        Dim nadd As Integer

        ReDim NPflow(Nflow, NFdisp)
        ReDim TimeSum(Nflow, NFdisp)

        TimeFlowMax = 0.0
        For j = 1 To Nflow
            ' Assigning the division to an Integer rounds it. For example, NFmax 23 and NFdisp 5
            ' give nadd 5, so the markers start at indices 0, 5, 10, 15 and 20.
            nadd = NFmax(j) / NFdisp
            it = 0
            For k = 1 To NFdisp
                NPflow(j, k) = it
                TimeSum(j, k) = TimeFlow(j, it)
                it = it + nadd
            Next k
            If TimeFlow(j, NFmax(j)) > TimeFlowMax Then
                TimeFlowMax = TimeFlow(j, NFmax(j))
            End If
        Next j
        ' Every marker advances the same time per frame, so the longest line takes NFrame frames.
        ' Example: TimeFlowMax 50 and NFrame 100 give 0.5.
        DeltaTime = TimeFlowMax / NFrame

    End Sub

    ''' <summary>
    ''' Runs once from Load, after the text boxes have been filled. It sets the step size, sizes the
    ''' path arrays, traces all paths and then places the markers.
    ''' </summary>
    Public Sub InitialSetS()
        Dim kk As Integer
        Dim xsize As Single
        Dim ysize As Single
        Dim ratio As Single
        Dim ik As Integer

        ratio = 1.2
        Call AxisCheck(kk, KE1, KE2, ratio, XaxisMin, XaxisMax, YaxisMin, YaxisMax)
        xsize = XaxisMax - XaxisMin
        ysize = YaxisMax - YaxisMin
        If ysize > xsize Then
            xsize = ysize
        End If
        ' Example: a larger span of 10 and MeshStd 50 give DeltaStd 0.2 and Nall 100, so no path
        ' can be longer than 20, twice the span.
        DeltaStd = xsize / MeshStd

        Nall = 2 * MeshStd
        ReDim KEflow(Nflow, Nall)
        ReDim NFmax(Nflow)
        ReDim NPflow(Nflow, NFdisp)
        ReDim TimeFlow(Nflow, Nall)
        ReDim TimeSum(Nflow, NFdisp)
        ReDim Xflow(Nflow, Nall)
        ReDim Yflow(Nflow, Nall)

        ik = 0
        ' These must be set before FlowLineCalc2, because KHSolver reads them on every probe.
        CInc = 3.0
        CRed = 0.2
        Call FlowLineCalc2(ik)
        If ik < 0 Then
            MsgBox("流跡線を計算できません。", , "計算エラー")
            Exit Sub
        End If
        Call InitialSetA()

    End Sub

    ''' <summary>
    ''' Minimises CalFunc over (s, t) by probing each variable in turn at minus and plus dt, where
    ''' dt = value * Dratio, with a floor of EpsX. On return, s and t are the best point found, s0
    ''' the starting distance, sfm the final distance and k the number of passes.
    ''' </summary>
    Private Sub KHSolver(ByRef k As Integer, _
                         ByVal kmax As Integer, ByRef s0 As Single, ByRef sfm As Single, _
                         ByRef s As Single, ByRef t As Single, _
                         ByVal xc As Single, ByVal yc As Single)

        Dim i As Integer
        Dim iup As Integer
        Dim kd As Integer
        Dim Nvar As Integer
        Dim ic As Integer
        Dim sf As Single
        Dim xt As Single
        Dim dt As Single
        Dim xvarp As Single
        Dim kx As Single
        Dim doldm() As Single
        Dim edelm() As Single

        Nvar = 2
        Xvar(1) = s
        Xvar(2) = t
        For i = 1 To Nvar
            Dratio(i) = 0.1
            EpsX(i) = 0.0001
        Next i
        ReDim doldm(Nvar)
        ReDim edelm(Nvar)

        k = 0
        Call CalFunc(s0, s, t, xc, yc)
        sfm = s0
        Do
            kd = 0
            k = k + 1
            For i = 1 To Nvar
                xvarp = Xvar(i)
                xt = xvarp
                ' Example: s = 0.2 with ratio 0.1 probes 0.18 and 0.22. If 0.22 is better, it is
                ' kept and the ratio becomes 0.3, so the next dt is 0.066.
                dt = xvarp * Dratio(i)
                If Abs(dt) < EpsX(i) Then
                    dt = EpsX(i)
                End If
                ' kd stays 0 only when neither variable's value nor its step has changed since the
                ' previous pass; such a pass cannot improve further, so the loop stops.
                If k = 1 Or xt <> doldm(i) Or dt <> edelm(i) Then
                    kd = 1
                End If
                doldm(i) = xt
                edelm(i) = dt
                ic = 0
                For iup = 1 To 2
                    If iup = 1 Then
                        Xvar(i) = xvarp - dt
                    Else
                        Xvar(i) = xvarp + dt
                    End If
                    Call CalFunc(sf, Xvar(1), Xvar(2), xc, yc)
                    ' Both probes are compared against the best so far, so the +dt probe replaces
                    ' the -dt probe only if it is better still.
                    If sf < sfm Then
                        ic = 1
                        sfm = sf
                        xt = Xvar(i)
                    End If
                Next iup
                Xvar(i) = xt
                If ic > 0 Then
                    Dratio(i) = CInc * Dratio(i)
                Else
                    kx = Dratio(i)
                    Dratio(i) = CRed * kx
                    ' A shrink that would take the step below EpsX is undone, so the search stalls
                    ' and the kd test can end it.
                    If Abs(Xvar(i) * Dratio(i)) < EpsX(i) Then
                        Dratio(i) = kx
                    End If
                End If
            Next i
        Loop Until k >= kmax Or kd <> 1
        s = Xvar(1)
        t = Xvar(2)

    End Sub

    ''' <summary>
    ''' Redraws the bitmap at the current axes, then paints it on screen at the current zoom and
    ''' offset. This also erases any dashed frame still shown.
    ''' </summary>
    Private Sub ReDrawExe()

        Dim gr As Graphics
        Dim w As Integer
        Dim h As Integer

        PictureBox1.Image = PicImage
        gr = Graphics.FromImage(PictureBox1.Image)
        gr.Clear(Color.White)
        Call DrawExecute(gr)
        gr.Dispose()

        gr = PictureBox1.CreateGraphics
        w = DrawRatio * PicImage.Width
        h = DrawRatio * PicImage.Height
        gr.Clear(Color.White)
        gr.DrawImage(PicImage, Xmove, Ymove, w, h)
        gr.Dispose()

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Quadratic eight-node shape functions in local coordinates from -1 to 1. Nodes run
    ''' counter-clockwise from (-1,-1), with corners at odd indices and mid-sides at even ones. At
    ''' (0,0) each corner gives -1/4 and each mid-side 1/2, which sum to 1.
    ''' </summary>
    Private Sub ShapeFuncS(ByVal s As Single, ByVal t As Single)

        Dim s2 As Single
        Dim t2 As Single
        Dim st As Single
        Dim s2t As Single
        Dim st2 As Single

        s2 = s * s
        t2 = t * t
        st = s * t
        s2t = s2 * t
        st2 = s * t2

        Shape(1) = (-1.0 + st + s2 + t2 - s2t - st2) / 4.0
        Shape(2) = (1.0 - t - s2 + s2t) / 2.0
        Shape(3) = (-1.0 - st + s2 + t2 - s2t + st2) / 4.0
        Shape(4) = (1.0 + s - t2 - st2) / 2.0
        Shape(5) = (-1.0 + st + s2 + t2 + s2t + st2) / 4.0
        Shape(6) = (1.0 + t - s2 - s2t) / 2.0
        Shape(7) = (-1.0 - st + s2 + t2 + s2t - st2) / 4.0
        Shape(8) = (1.0 - s - t2 + st2) / 2.0

    End Sub

    Private Sub TextDispAll()

        TextBox4.Text = LTrim(Str(LineWidth))

    End Sub

    Private Sub TextDispAnim()

        TextBox3.Text = Str(NFdisp)
        TextBox2.Text = Str(NFrame)
        TextBox1.Text = Str(TimeWait)

    End Sub

    ''' <summary>
    ''' Val gives 0 for text that is not a number, so bad input ends up clamped to width 1. Widths
    ''' above 3 are clamped to 3.
    ''' </summary>
    Private Sub TextInputAll()

        LineWidth = Val(TextBox4.Text)
        If (LineWidth < 1) Then
            LineWidth = 1
        ElseIf (LineWidth > 3) Then
            LineWidth = 3
        End If

    End Sub

    ''' <summary>
    ''' Zero and unreadable entries are clamped to at least 1 marker and 6 frames. A negative wait
    ''' becomes 0.1, while 0 is kept and means no wait.
    ''' </summary>
    Private Sub TextInputAnim()

        NFdisp = Val(TextBox3.Text)
        If (NFdisp < 1) Then
            NFdisp = 1
        End If

        NFrame = Val(TextBox2.Text)
        If (NFrame < 6) Then
            NFrame = 6
        End If

        TimeWait = Val(TextBox1.Text)
        If (TimeWait < 0.0) Then
            TimeWait = 0.1
        End If

    End Sub

    ''' <summary>
    ''' Returns the seconds from date1 to date2 using only the time of day, plus 86400 when the
    ''' dates differ. For example, 23:59:59.9 to 00:00:00.1 on the next day gives 0.2.
    ''' </summary>
    Private Function TimeLap(ByVal date1 As Date, ByVal date2 As Date) As Single

        Dim timeb As Single
        Dim timea As Single
        Dim second As Single

        second = 0.0
        If date1.Date <> date2.Date Then
            second = 86400.0
        End If
        timeb = 3600 * date1.Hour + 60 * date1.Minute + date1.Second
        timeb = timeb + 0.001 * date1.Millisecond
        second = second + 3600 * date2.Hour + 60 * date2.Minute + date2.Second
        second = second + 0.001 * date2.Millisecond
        timea = second - timeb

        TimeLap = timea

    End Function

    ''' <summary>
    ''' Interpolates the velocity at (s, t) in element kelem. Node j's two components are read from
    ''' Tfp(2j-1) and Tfp(2j); node 3, for example, uses Tfp(5) and Tfp(6).
    ''' </summary>
    Private Sub VelCalc(ByVal kelem As Integer, ByVal s As Single, ByVal t As Single, _
                        ByRef velx As Single, ByRef vely As Single)

        Dim i As Integer
        Dim k As Integer
        Dim j As Integer

        Call ShapeFuncS(s, t)
        velx = 0.0
        vely = 0.0
        For i = 1 To 8
            j = NNelem(kelem, i)
            k = j * 2
            velx = velx + Shape(i) * Tfp(k - 1)
            vely = vely + Shape(i) * Tfp(k)
        Next i

    End Sub

    ''' <summary>
    ''' Runs the animation: each frame advances every marker by DeltaTime along its path, waits,
    ''' then draws the frame into a new bitmap. Button2 is hidden meanwhile, so the form cannot be
    ''' left while the DoEvents calls let other input through.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim kp As Integer
        Dim kupper As Integer
        Dim ks As Integer
        Dim kt As Single
        Dim del As Single
        Dim It0 As Date
        Dim It1 As Date
        Dim gr As Graphics
        Dim oldImage As Bitmap

        PicImage = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        PictureBox1.Image = PicImage

        ' Markers restart from their start positions with the current text box settings.
        Call InitialSetA()
        Button2.Enabled = False
        Button2.Visible = False

        For i = 1 To NFrame
            'c start time of frame
            If TimeWait > 0.0 Then
                It0 = Now
            End If
            For j = 1 To Nflow
                For k = 1 To NFdisp
                    ks = NPflow(j, k)
                    del = TimeSum(j, k) + DeltaTime
                    ' A marker that passes the end of its path wraps to the start, carrying over
                    ' the extra time. For example, end time 10, running time 9.8 and step 0.5 give
                    ' 0.3, and the search then restarts from index 0.
                    kt = TimeFlow(j, NFmax(j))
                    If kt >= del Then
                        kp = ks
                    Else
                        del = del - kt
                        kp = 0
                    End If
                    TimeSum(j, k) = del
                    ' The marker moves to the first point whose time has reached its running time,
                    ' searching forward from its current point.
                    For kupper = kp To NFmax(j)
                        If TimeFlow(j, kupper) >= del Then
                            NPflow(j, k) = kupper
                            Exit For
                        End If
                    Next kupper
                Next k
            Next j

            ' Busy-waits until TimeWait seconds have passed since the frame began, counting the
            ' time already spent computing.
            If TimeWait > 0.0 Then
                Do
                    It1 = Now
                Loop Until TimeLap(It0, It1) > TimeWait
            End If

            ' Every frame is drawn; a wait of 0 draws them as fast as they come. The frame it
            ' replaces is shown no more, and its memory is given back at once.
            oldImage = PicImage
            PicImage = New Bitmap(PictureBox1.Width, PictureBox1.Height)
            PictureBox1.Image = PicImage
            oldImage.Dispose()
            gr = Graphics.FromImage(PictureBox1.Image)
            gr.Clear(Color.White)
            Call DrawExecute(gr)
            gr.Dispose()
        Next i
        Button2.Enabled = True
        Button2.Visible = True

        MsgBox("アニメーションが終了しました！", , "動作終了")

    End Sub

    ''' <summary>
    ''' Shows FL2LPos5 and closes this form.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim Display As FL2LPos5
        Display = New FL2LPos5
        Display.Show()
        Me.Close()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim ie As Integer

        ' Flags every element visible, and InitFlag 0 refits the axes. Icheckb 0 ends the
        ' rectangle zoom's -1.
        Icheckb = 0
        KE1 = 1
        KE2 = Nelem
        For ie = 1 To Nelem
            KdrawElem(ie) = 1
        Next ie
        InitFlag = 0
        Call InitDrawExe()

    End Sub

    ''' <summary>
    ''' Switches between the full working area and a fixed 792 by 603 window. OptFileOut runs after
    ''' the toggle, so it sees the new Kscreen. The drawing area and bitmap are rebuilt for the new
    ''' picture box size.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        If Kscreen = 0 Then
            Kscreen = 1
        Else
            Kscreen = 0
        End If
        Call OptFileOut()

        If Kscreen = 0 Then
            Me.DesktopBounds = Screen.PrimaryScreen.WorkingArea
            PictureBox1.Size = New Size(Me.ClientSize.Width - 176, Me.ClientSize.Height - 112)
        Else
            Me.SetDesktopBounds(0, 0, 792, 603)
            PictureBox1.Size = New Size(600, 450)
        End If
        Call DrawAreaSet()
        PicImage = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Call InitDrawExe()

    End Sub

    ''' <summary>
    ''' Applies new animation settings and redraws the markers at their start positions without
    ''' tracing the paths again.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Call InitialSetA()
        Call InitDrawExe()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        PrintDocument1.Print()
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Draws the dashed frame between the two mouse points. DrawReversibleFrame works in screen
    ''' coordinates, and drawing the same frame a second time erases it.
    ''' </summary>
    Private Sub DrawFocusRect2()

        Dim r As Rectangle
        Dim pUpperLeft As Point
        Dim pBottomRight As Point

        If Xmouse(1) <= Xmouse(2) Then
            pUpperLeft.X = Xmouse(1)
            pBottomRight.X = Xmouse(2)
        Else
            pUpperLeft.X = Xmouse(2)
            pBottomRight.X = Xmouse(1)
        End If
        If Ymouse(1) <= Ymouse(2) Then
            pUpperLeft.Y = Ymouse(1)
            pBottomRight.Y = Ymouse(2)
        Else
            pUpperLeft.Y = Ymouse(2)
            pBottomRight.Y = Ymouse(1)
        End If
        pUpperLeft = PictureBox1.PointToScreen(pUpperLeft)
        pBottomRight = PictureBox1.PointToScreen(pBottomRight)
        r.X = pUpperLeft.X : r.Y = pUpperLeft.Y
        r.Width = pBottomRight.X - pUpperLeft.X
        r.Height = pBottomRight.Y - pUpperLeft.Y
        ControlPaint.DrawReversibleFrame(r, Color.DarkGray, FrameStyle.Dashed)

    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If e.X > 0 And e.Y > 0 Then
                If e.X < PictureBox1.Width And e.Y < PictureBox1.Height Then
                    Xmb = e.X : Ymb = e.Y
                    Xmouse(1) = Xmb : Ymouse(1) = Ymb
                    ' The press point stays the frame's anchor; a click without a drag gives an
                    ' empty frame.
                    Xma = Xmb : Yma = Ymb
                    Xmouse(2) = Xmb : Ymouse(2) = Ymb
                    KmouseDrag = 1
                End If
            End If
        ElseIf e.Button = System.Windows.Forms.MouseButtons.Middle Then
            If e.X > 0 And e.Y > 0 Then
                If e.X < PictureBox1.Width And e.Y < PictureBox1.Height Then
                    Xm0 = e.X : Ym0 = e.Y
                    ' A release without a drag then moves nothing.
                    Xm1 = Xm0 : Ym1 = Ym0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gives the picture box focus, so wheel events reach it.
    ''' </summary>
    Private Sub PictureBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter

        PictureBox1.Select()

    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        Dim kk As Integer
        Dim kd As Integer
        Dim gr As Graphics
        Dim wd As Integer
        Dim ht As Integer
        Dim tx0 As Single
        Dim ty0 As Single

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If (e.X <> Xmb) Or (e.Y <> Ymb) Then
                If e.X > 0 And e.Y > 0 Then
                    If e.X < PictureBox1.Width And e.Y < PictureBox1.Height Then
                        ' The previous frame is drawn again to erase it before the new one is
                        ' drawn.
                        If KmouseDrag > 1 Then
                            Call DrawFocusRect2()
                            KmouseDrag = 1
                        End If
                        Xmb = e.X
                        Ymb = e.Y
                        Xmouse(1) = Xma : Ymouse(1) = Yma
                        Xmouse(2) = Xmb
                        Ymouse(2) = Ymb
                        ' The corners are sorted so that index 1 is the upper-left corner.
                        If Xmouse(1) > Xmouse(2) Then
                            kk = Xmouse(1)
                            Xmouse(1) = Xmouse(2)
                            Xmouse(2) = kk
                        End If
                        If Ymouse(1) > Ymouse(2) Then
                            kk = Ymouse(1)
                            Ymouse(1) = Ymouse(2)
                            Ymouse(2) = kk
                        End If
                        XYfocus.X = Xmouse(1)
                        XYfocus.Y = Ymouse(1)
                        XYfocus.Width = Xmouse(2) - Xmouse(1)
                        XYfocus.Height = Ymouse(2) - Ymouse(1)
                        Call DrawFocusRect2()
                        KmouseDrag = 2
                    End If
                End If
            End If

        ElseIf e.Button = System.Windows.Forms.MouseButtons.Middle Then
            ' A redraw happens only after the pointer moves more than 5 pixels from both the press
            ' point and the last redrawn point, which limits repaints. The shift is only a preview
            ' until MouseUp commits it.
            kd = 5
            If (Abs(e.X - Xm0) > kd Or Abs(e.Y - Ym0) > kd) And _
                 (Abs(e.X - Xm1) > kd Or Abs(e.Y - Ym1) > kd) Then
                If e.X > 0 And e.Y > 0 Then
                    If e.X < PictureBox1.Width And e.Y < PictureBox1.Height Then
                        Xm1 = e.X : Ym1 = e.Y
                        tx0 = Xmove + Xm1 - Xm0
                        ty0 = Ymove + Ym1 - Ym0
                        gr = PictureBox1.CreateGraphics
                        wd = DrawRatio * PicImage.Width
                        ht = DrawRatio * PicImage.Height
                        gr.Clear(Color.White)
                        gr.DrawImage(PicImage, tx0, ty0, wd, ht)
                        gr.Dispose()
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp

        Dim gr As Graphics
        Dim ic As Integer
        Dim ki As Integer
        Dim ke1buf As Integer
        Dim ke2buf As Integer
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim KS() As Integer

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            gr = PictureBox1.CreateGraphics
            ic = 0
            Call DrawFocusRect(gr)
            x1 = Xmouse(1) : y1 = Ymouse(1)
            x2 = Xmouse(2) : y2 = Ymouse(2)

            'c partial display
            If MsgBox("選択領域を拡大しますか？", MsgBoxStyle.YesNo, "画像の拡大") = MsgBoxResult.Yes Then
                ' Screen points are converted to bitmap pixels by undoing the offset and scale.
                ' For example, Xmove 50, DrawRatio 2 and screen x 250 give 100.
                Xmouse(1) = (x1 - Xmove) / DrawRatio
                Ymouse(1) = (y1 - Ymove) / DrawRatio
                Xmouse(2) = (x2 - Xmove) / DrawRatio
                Ymouse(2) = (y2 - Ymove) / DrawRatio
                Call MouseCalc2()

                ' The visibility flags are saved so they can be restored if the selection holds no
                ' element.
                ke1buf = KE1 : ke2buf = KE2
                ReDim KS(Nelem)
                For ki = ke1buf To ke2buf
                    KS(ki) = KdrawElem(ki)
                Next ki

                Call ElemSearch2(KE1, KE2)
                If KE1 < 1 Then
                    MsgBox("拡大する要素がありません！", , "操作エラー")
                    KE1 = ke1buf : KE2 = ke2buf
                    For ki = ke1buf To ke2buf
                        KdrawElem(ki) = KS(ki)
                    Next ki
                Else
                    ic = 1
                End If
            End If

            ' A declined or failed zoom just repaints the current view to remove the frame. A
            ' successful zoom sets Icheckb to -1 and refits the axes to the selected elements in a
            ' new bitmap.
            If ic = 0 Then
                Call ReDrawExe()
            Else
                Icheckb = -1
                KmouseDrag = 0
                InitFlag = 0
                PicImage = New Bitmap(PictureBox1.Width, PictureBox1.Height)
                Call InitDrawExe()
            End If

            gr.Dispose()
            KmouseDrag = 0

        ElseIf e.Button = System.Windows.Forms.MouseButtons.Middle Then
            ' The pan is committed by adding the drag offset to Xmove and Ymove.
            Xmove = Xmove + Xm1 - Xm0
            Ymove = Ymove + Ym1 - Ym0
        End If

    End Sub

    Private Sub PictureBox1_MouseWheel(ByVal sender As Object, _
                                       ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel

        If e.Delta = 0 Then
            Exit Sub
        End If

        Dim gr As Graphics
        Dim w As Integer
        Dim h As Integer
        Dim s As Single
        Dim kx As Integer
        Dim ky As Integer

        ' Zooms about the cursor: the bitmap point under the pointer stays where it is. For
        ' example, Xmove 0, cursor at 100 and factor 1.1 give Xmove -10, and bitmap pixel 100 is
        ' then drawn at -10 + 1.1*100 = 100.
        kx = e.X - Xmove
        ky = e.Y - Ymove
        gr = PictureBox1.CreateGraphics
        If e.Delta > 0 Then
            s = 1.1
        Else
            s = 0.9
        End If
        DrawRatio = s * DrawRatio
        Xmove = e.X - s * kx
        Ymove = e.Y - s * ky
        w = DrawRatio * PicImage.Width
        h = DrawRatio * PicImage.Height
        gr.Clear(Color.White)
        gr.DrawImage(PicImage, Xmove, Ymove, w, h)
        gr.Dispose()

    End Sub

    ''' <summary>
    ''' Prints the title, the time label, a rotation note when Kaxis &gt; 0, and the status line,
    ''' each 20 units further down, then the current picture scaled to 600 by 450 below them.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim lineY As Integer
        Dim G As Graphics
        Dim f1 As Font
        Dim f2 As Font
        Dim b1 As Brush

        G = e.Graphics
        f1 = New Font("ＭＳ ゴシック", 12)
        f2 = New Font("ＭＳ ゴシック", 10)
        b1 = New SolidBrush(Color.Black)
        G.DrawString(Title, f1, b1, 20, 20)
        G.DrawString(LabBuf, f2, b1, 20, 40)

        lineY = 40
        If Kaxis > 0 Then
            lineY = lineY + 20
            G.DrawString("    ＜右直角回転で表示＞", f2, b1, 20, lineY)
        End If

        lineY = lineY + 20
        G.DrawString(Lab5Buf, f2, b1, 20, lineY)

        lineY = lineY + 20
        G.DrawImage(PictureBox1.Image, 20, lineY, 600, 450)

    End Sub

    ''' <summary>
    ''' Order matters here. The text boxes are filled before InitialSetS because InitialSetA and
    ''' DrawExecute read their values back. DrawAreaSet must follow the picture box sizing.
    ''' </summary>
    Private Sub FL2LPos7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strBuf As String
        Dim rtime As Single
        ReDim Xmouse(2)
        ReDim Ymouse(2)

        If Kscreen = 0 Then
            Me.DesktopBounds = Screen.PrimaryScreen.WorkingArea
            PictureBox1.Size = New Size(Me.ClientSize.Width - 176, Me.ClientSize.Height - 112)
        Else
            Me.SetDesktopBounds(0, 0, 792, 603)
            PictureBox1.Size = New Size(600, 450)
        End If

        If Mstat = 0 Then
            LabBuf = ""
        Else
            ' Example: TimeMax 10, Ktime 3 and Ntime 5 give a label time of 6.
            rtime = TimeMax * Ktime / Ntime
            LabBuf = "時間＝" + Str(rtime)
        End If
        Lab5Buf = "流跡線図　　　軸方向長さの基準分割数＝" + Str(MeshStd)

        If Kaxis > 0 Then
            Label3.Visible = True
        Else
            Label3.Visible = False
        End If
        strBuf = Title
        If Mstat > 0 Then
            strBuf = strBuf + "　　　" + LabBuf
        End If
        Label1.Text = strBuf + vbCrLf + Lab5Buf

        If KcomSide = 0 Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If

        NFrame = 100
        TimeWait = 0.1
        NFdisp = 5
        Call TextDispAnim()

        LineWidth = 1
        Call TextDispAll()

        Call InitialSetS()
        KmouseDrag = 0
        InitFlag = 0
        Call DrawAreaSet()
        PicImage = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Call InitDrawExe()

    End Sub

    ''' <summary>
    ''' Enforces a minimum size of 792 by 603, then redraws with refitted axes at scale 1. The
    ''' InitFlag guard skips resizes that happen before the first draw has finished.
    ''' </summary>
    Private Sub FL2LPos7_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

        Dim gr As Graphics

        If (InitFlag > 0) Then
            If Me.Width < 792 Then
                Me.Width = 792
            End If
            If Me.Height < 603 Then
                Me.Height = 603
            End If
            PictureBox1.Size = New Size(Me.ClientSize.Width - 176, Me.ClientSize.Height - 112)
            If Kaxis > 0 Then
                Label3.Visible = True
            Else
                Label3.Visible = False
            End If
            InitFlag = 0
            PicImage = New Bitmap(PictureBox1.Width, PictureBox1.Height)
            PictureBox1.Image = PicImage
            gr = Graphics.FromImage(PictureBox1.Image)
            Call DrawAreaSet()
            gr.Clear(Color.White)
            Call DrawExecute(gr)
            DrawRatio = 1.0
            Xmove = 0.0
            Ymove = 0.0
            gr.Dispose()
            InitFlag = 1
        End If

    End Sub

    ''' <summary>
    ''' The radio buttons only set KcomSide and call OptFileOut; the choice shows at the next draw.
    ''' </summary>
    Private Sub RadioButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.Click

        KcomSide = 0
        Call OptFileOut()

    End Sub

    Private Sub RadioButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.Click

        KcomSide = 1
        Call OptFileOut()

    End Sub


End Class
