' Holds the shared state and helpers for a program that reads an eight-node element mesh and a
' list of lines, each given by a colour number, a start node and a start point, then draws them.
' DfileInputU reads the line file and calls DfileInput2U to fill the mesh arrays. Elem2DPrep then
' marks every element for drawing and, through AxisCheck, sets the axis minima and the Kaxis
' rotation flag. DrawScale sets Cfix and XYscale, which XYCalc2 uses to map model points to pixels
' and MouseCalc2 uses to map pixels back. Option, recent-file and last-file lists are kept in
' small text files under DirOpen.
Imports System.IO
Module FL2LCom
    Public Cr, DirOpen, Fm, Fstruct, Fy, Title As String
    Public Timst As Date
    ''' <summary>
    ''' Slot 0 holds a newly used file name and slots 1 to 6 the recent list, newest first, as
    ''' UFileAddA arranges it.
    ''' </summary>
    Public UFileA(6) As String
    Public ArrText As New ArrayList
    Public IncVisc, InOut, Kaxis, KBodyForce As Integer
    Public KcomSide, KdataBackup, KdataChange, KindFlow As Integer
    Public KfileOK, KindFLSet, KindFLSetb, KindPost As Integer
    Public KindTherm, KmouseDchange, KmouseElem, KnewUFileA As Integer
    Public KnumDisp, KnumSb, KnumSize, Kscreen, Ktime, Kvisc As Integer
    Public MeshStd As Integer
    Public Mstat, Nall, Nbound, NBtemp, Ndim, Nelem, Nflux As Integer
    Public Nflow, Nflowb, Ngaus, Npoint, Nskip, Ntime, Ntype, Nvar As Integer
    Public Cfix, Ctherm, Rou, Rmyu, Rlamda, TimeMax As Single
    Public XaxisMax, XaxisMin, Xlower, Xupper, XYscale, YaxisMax As Single
    Public YaxisMin, Ylower, Yupper As Single
    Public JfixP(,) As Integer, KdrawElem() As Integer, KFcolor() As Integer
    Public Kpflux(,) As Integer, KSelem(,) As Integer, NNelem(,) As Integer
    Public NPrefer() As Integer, NPstart() As Integer, Nrest() As Integer
    Public NTrestP() As Integer, Pnorm() As Single, TempFixP() As Single
    Public Tfp() As Single, VfixP(,) As Single
    Public X() As Single, Y() As Single, Xmouse() As Single
    Public Ymouse() As Single, Xstart() As Single, Ystart() As Single
    Public Accel(2), Avisc(5), XE(8), YE(8) As Single
    Public KsidePoint(3) As Integer
    Public KE1, KE2 As Integer
    ''' <summary>
    ''' Gives twice the signed area of the triangle (x1,y1), (x2,y2), (xb,yb), which is positive
    ''' when the points turn counterclockwise; for (0,0), (1,0), (0,1) it gives 0 - 0 + 1 - 0 + 0 -
    ''' 0 = 1.
    ''' </summary>
    Sub AreaCalc(ByRef area As Single, ByVal x1 As Single, ByVal y1 _
                 As Single, ByVal x2 As Single, ByVal y2 As Single, _
                 ByVal xb As Single, ByVal yb As Single)
        area = x1 * y2 - y1 * x2 + x2 * yb - y2 * xb + xb * y1 - yb * x1
    End Sub
    ''' <summary>
    ''' Finds the bounding box of all eight nodes of every element from k1 to k2 with KdrawElem
    ''' above 0, then sets icheck to 1 when the box is taller than ratio times its width; with ratio
    ''' 1.2, dx 10 and dy 15, 1.5 &gt; 1.2 gives 1. If no element is drawn, the four bounds keep the
    ''' values passed in.
    ''' </summary>
    Sub AxisCheck(ByRef icheck As Integer, ByRef k1 As Integer, _
        ByRef k2 As Integer, ByRef ratio As Single, ByRef xmin As Single, _
        ByRef xmax As Single, ByRef ymin As Single, ByRef ymax As Single)
        Dim ib, ic, ie, kc As Integer, dx, dy As Single
        ic = 0
        For ie = k1 To k2
            If KdrawElem(ie) > 0 Then
                For kc = 1 To 8
                    ib = NNelem(ie, kc)
                    ' The first node visited seeds all four bounds; after that a value can only
                    ' pass one bound per axis, so ElseIf is enough.
                    If ic = 0 Then
                        ic = 1
                        xmin = X(ib) : xmax = xmin
                        ymin = Y(ib) : ymax = ymin
                    Else
                        If X(ib) < xmin Then
                            xmin = X(ib)
                        ElseIf X(ib) > xmax Then
                            xmax = X(ib)
                        End If
                        If Y(ib) < ymin Then
                            ymin = Y(ib)
                        ElseIf Y(ib) > ymax Then
                            ymax = Y(ib)
                        End If
                    End If
                Next kc
            End If
        Next ie
        ' For problem type 4, whose start points DfileOutU labels R and Z, the horizontal range
        ' starts at 0 unless the caller passes a negative icheck.
        If Ntype = 4 And icheck >= 0 Then xmin = 0.0F
        dx = xmax - xmin : dy = ymax - ymin
        ' A zero width would make the ratio divide by zero, so that case is treated as not
        ' rotated.
        If dx = 0.0F Then
            icheck = 0
        ElseIf dy / dx > ratio Then
            icheck = 1
        Else
            icheck = 0
        End If
    End Sub
    ''' <summary>
    ''' Draws a dash-dot line where model x equals XaxisMin: the left edge Xlower when icheck is 0,
    ''' or the line Ylower when icheck is 1, matching the two layouts of XYCalc2.
    ''' </summary>
    Sub CenterLine(ByVal gr As Graphics, ByVal icheck As Integer)
        Dim dpn As Pen = New Pen(Color.Black)
        dpn.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
        Select Case icheck
            Case Is = 0
                gr.DrawLine(dpn, Xlower, Ylower, Xlower, Yupper)
            Case 1
                gr.DrawLine(dpn, Xlower, Ylower, Xupper, Ylower)
        End Select
        dpn.Dispose()
    End Sub
    ''' <summary>
    ''' Skips three header lines and takes Mstat from the second field of the fourth. When Mstat is
    ''' positive, it takes TimeMax and Ntime from fields 1 and 3 of the next line. Fields are
    ''' converted implicitly, so a non-numeric field raises an exception, and Finally still closes
    ''' the reader.
    ''' </summary>
    Sub CfileIn1U(ByVal fxx As String)
        Dim stF As StreamReader = New StreamReader(fxx)
        Dim VStr As String
        Dim dd() As String
        Try
            VStr = stF.ReadLine() : VStr = stF.ReadLine() : VStr = stF.ReadLine()
            VStr = stF.ReadLine()
            dd = VStr.Split(",")
            Mstat = dd(1)
            If Mstat > 0 Then
                VStr = stF.ReadLine()
                dd = VStr.Split(",")
                TimeMax = dd(1)
                Ntime = dd(3)
            End If
            ' Reads until the isothermal or non-isothermal flow marker line, and raises at the end of
            ' the file without one.
            Do
                VStr = stF.ReadLine()
                If VStr = "等温流" Then
                    KindTherm = 0 : Exit Do
                ElseIf VStr = "非等温流" Then
                    KindTherm = 1 : Exit Do
                ElseIf VStr Is Nothing Then
                    Throw New EndOfStreamException()
                End If
            Loop
        Finally
            stF.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Reads a structure file in a fixed line order that depends on IncVisc. With IncVisc 1 the
    ''' file also holds NBtemp, Kvisc, two skipped lines and Ndim. If either header field does not
    ''' match, it shows a message and returns, and Finally closes the file before any array is
    ''' resized.
    ''' </summary>
    Sub DfileInput2U(ByVal fxx As String)
        Dim stF As StreamReader = New StreamReader(fxx)
        Dim dd() As String
        Dim VStr As String
        Dim ia, ib, ic As Integer
        Try
            dd = stF.ReadLine().Split(",")
            If dd(0) <> "プログラム名" Then
                MsgBox("構造のUTF-8データファイルとは違います！", , "データエラー")
                Return
            End If
            If dd(1) <> "FlowLiq" Then
                MsgBox("構造データファイルが違います！", , "データエラー")
                Return
            End If
            Title = stF.ReadLine()
            dd = stF.ReadLine().Split(",") : Ntype = dd(1)
            dd = stF.ReadLine().Split(",") : IncVisc = dd(1)
            dd = stF.ReadLine().Split(",") : Npoint = dd(1)
            dd = stF.ReadLine().Split(",") : Nelem = dd(1)
            dd = stF.ReadLine().Split(",") : Nbound = dd(1)
            If IncVisc = 1 Then
                dd = stF.ReadLine().Split(",") : NBtemp = dd(1)
                dd = stF.ReadLine().Split(",") : Nflux = dd(1)
                dd = stF.ReadLine().Split(",") : Kvisc = dd(1)
            Else
                dd = stF.ReadLine().Split(",") : Nflux = dd(1)
            End If
            dd = stF.ReadLine().Split(",") : KBodyForce = dd(1)
            If IncVisc = 1 Then
                VStr = stF.ReadLine() : VStr = stF.ReadLine()
            End If
            dd = stF.ReadLine().Split(",") : Ngaus = dd(1)
            If IncVisc = 1 Then
                dd = stF.ReadLine().Split(",") : Ndim = dd(1)
            Else
                ' Without the line each boundary row holds one value, VfixP(ia, 1).
                Ndim = 1
            End If
            ' Each array's upper bound equals its count and every loop starts at 1, so index 0 is
            ' never filled.
            ReDim NNelem(Nelem, 8), X(Npoint), Y(Npoint), Nrest(Nbound)
            ReDim JfixP(Nbound, Ndim), VfixP(Nbound, Ndim)
            ReDim NTrestP(NBtemp), TempFixP(NBtemp), Kpflux(Nflux, 3), Pnorm(Nflux)
            ' Each data block starts with a heading line that is read and dropped.
            VStr = stF.ReadLine()
            For ia = 1 To Nelem
                dd = stF.ReadLine().Split(",")
                For ib = 1 To 8
                    ' Field 0 is the element number and fields 1 to 8 are node numbers in boundary
                    ' order, which InnerCheck and OutlineDraw walk as a closed polygon.
                    NNelem(ia, ib) = dd(ib)
                Next ib
            Next ia
            VStr = stF.ReadLine()
            For ia = 1 To Npoint
                dd = stF.ReadLine().Split(",")
                X(ia) = dd(1) : Y(ia) = dd(2)
            Next ia
            If Nbound > 0 Then
                VStr = stF.ReadLine()
                For ia = 1 To Nbound
                    dd = stF.ReadLine().Split(",")
                    Nrest(ia) = dd(1)
                    If IncVisc = 0 Then
                        VfixP(ia, 1) = dd(2)
                    Else
                        For ib = 1 To Ndim
                            ' Each dimension takes a fix code and a value from fields 2ib and
                            ' 2ib+1; ib 1 reads fields 2 and 3, and ib 2 reads fields 4 and 5.
                            ic = 2 * ib - 1
                            JfixP(ia, ib) = dd(ic + 1)
                            VfixP(ia, ib) = dd(ic + 2)
                        Next ib
                    End If
                Next ia
            End If
            If IncVisc = 1 Then
                If NBtemp > 0 Then
                    VStr = stF.ReadLine()
                    For ia = 1 To NBtemp
                        dd = stF.ReadLine().Split(",")
                        NTrestP(ia) = dd(1) : TempFixP(ia) = dd(2)
                    Next ia
                End If
            End If
            If Nflux > 0 Then
                VStr = stF.ReadLine()
                For ia = 1 To Nflux
                    dd = stF.ReadLine().Split(",")
                    Kpflux(ia, 1) = dd(1) : Kpflux(ia, 2) = dd(2)
                    Kpflux(ia, 3) = dd(3) : Pnorm(ia) = dd(4)
                Next ia
            End If
        Finally
            stF.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Reads the line file. The third line names the structure file that DfileInput2U loads, and
    ''' then come the result file name, the problem type, the line count and one row per line. Any
    ''' exception from the structure read stops the load after a message.
    ''' </summary>
    Sub DfileInputU(ByVal fxx As String)
        Dim stF As StreamReader = New StreamReader(fxx)
        Dim dd() As String
        Dim Fdata As String
        Dim VStr As String
        Dim ia As Integer
        dd = stF.ReadLine().Split(",")
        If dd(0) <> "プログラム名" Then
            MsgBox("本ソフトのUTF-8データファイルとは違います！", , "データエラー")
            stF.Close() : Return
        End If
        If dd(1) <> "FlowLine" Then
            MsgBox("データファイルが違います！", , "データエラー")
            stF.Close() : Return
        End If
        Title = stF.ReadLine()
        dd = stF.ReadLine().Split(",") : Fstruct = dd(1)
        ' Kept because DfileInput2U overwrites Title; a non-empty title from this file wins.
        Fdata = Title
        Try
            DfileInput2U(Fstruct)
        Catch ex As Exception
            MsgBox("構造ファイルを読み込めません！", , "データエラー")
            stF.Close() : Return
        End Try
        If Fdata <> "" Then Title = Fdata
        dd = stF.ReadLine().Split(",") : Fy = dd(1)
        ' This value replaces the problem type just read from the structure file.
        dd = stF.ReadLine().Split(",") : Ntype = dd(1)
        dd = stF.ReadLine().Split(",") : Nflow = dd(1)
        ReDim KFcolor(Nflow), NPstart(Nflow), Xstart(Nflow), Ystart(Nflow)
        VStr = stF.ReadLine()
        For ia = 1 To Nflow
            dd = stF.ReadLine().Split(",")
            KFcolor(ia) = dd(1)
            NPstart(ia) = dd(2)
            Xstart(ia) = dd(3) : Ystart(ia) = dd(4)
        Next ia
        stF.Close()
    End Sub
    ''' <summary>
    ''' Writes the lines in the same order that DfileInputU reads them. Str puts a leading space
    ''' before non-negative numbers, and the reader's numeric conversions accept it.
    ''' </summary>
    Sub DfileOutU(ByVal fxx As String)
        Dim stF As StreamWriter = New StreamWriter(fxx)
        Dim VStr, ws As String
        Dim ia As Integer
        VStr = "プログラム名,FlowLine" : stF.WriteLine(VStr)
        stF.WriteLine(Title)
        VStr = "［構造データファイル］," + Fstruct : stF.WriteLine(VStr)
        VStr = "［解析結果ファイル］," + Fy : stF.WriteLine(VStr)
        VStr = "問題のタイプ," + Str(Ntype) : stF.WriteLine(VStr)
        VStr = "流跡線数," + Str(Nflow) : stF.WriteLine(VStr)
        VStr = "流跡線指定データ（No.、色番号、節点番号、"
        ' The heading names the start point columns X and Y for types below 4, otherwise R and Z.
        If Ntype < 4 Then
            ws = "始点Ｘ、始点Ｙ）"
        Else
            ws = "始点Ｒ、始点Ｚ）"
        End If
        VStr = VStr + ws : stF.WriteLine(VStr)
        For ia = 1 To Nflow
            VStr = Str(ia) + ",   " + Str(KFcolor(ia))
            VStr = VStr + ",   " + Str(NPstart(ia))
            VStr = VStr + ",   " + Str(Xstart(ia))
            VStr = VStr + ",   " + Str(Ystart(ia))
            stF.WriteLine(VStr)
        Next ia
        stF.Close()
        VStr = "データをファイルへ保存しました。"
        MsgBox(VStr, , "ファイル保存完了")
    End Sub
    ''' <summary>
    ''' Orders the two mouse corners so the rectangle has non-negative width and height; corners
    ''' (50,80) and (20,30) give a rectangle at (20,30) that is 30 wide and 50 high. Integer Point
    ''' fields round the Single coordinates.
    ''' </summary>
    Sub DrawFocusRect(ByRef gr As Graphics)
        Dim Pscr As New Point, Pscr2 As New Point
        Dim Rb As New Rectangle
        If Xmouse(1) <= Xmouse(2) Then
            Pscr.X = Xmouse(1) : Pscr2.X = Xmouse(2)
        Else
            Pscr.X = Xmouse(2) : Pscr2.X = Xmouse(1)
        End If
        If Ymouse(1) <= Ymouse(2) Then
            Pscr.Y = Ymouse(1) : Pscr2.Y = Ymouse(2)
        Else
            Pscr.Y = Ymouse(2) : Pscr2.Y = Ymouse(1)
        End If
        Rb.X = Pscr.X : Rb.Y = Pscr.Y
        Rb.Width = Pscr2.X - Pscr.X
        Rb.Height = Pscr2.Y - Pscr.Y
        gr.DrawRectangle(Pens.DarkGray, Rb)
    End Sub
    ''' <summary>
    ''' Sets Cfix to the vertical over horizontal dpi ratio and XYscale to the pixels per model unit
    ''' that fits the box into xlen by ylen. It takes the smaller of the two fits so both extents
    ''' fit. Icheck 1 swaps the axes, putting model y across and model x down. With Cfix 1, icheck
    ''' 0, xlen 400, ylen 300, dx 10 and dy 5, the fits are 40 and 60, so XYscale is 40.
    ''' </summary>
    Sub DrawScale(ByRef icheck As Integer, ByVal dpixb As Single, _
        ByVal dpiyb As Single, ByVal xlen As Single, ByVal ylen As Single, _
        ByVal xmin As Single, ByVal xmax As Single, ByVal ymin As Single, _
        ByVal ymax As Single)
        Dim dx, dy, xys1, xys2 As Single
        Cfix = dpiyb / dpixb
        dx = xmax - xmin : dy = ymax - ymin
        Select Case icheck
            Case 0
                ' XYCalc2 multiplies the vertical scale by Cfix when Cfix is below 1 and divides
                ' the horizontal scale by Cfix otherwise, so the fits divide or multiply by Cfix
                ' to match.
                If Cfix < 1.0F Then
                    If dx <> 0 Then xys1 = xlen / dx
                    If dy <> 0 Then xys2 = ylen / dy / Cfix
                Else
                    If dx <> 0 Then xys1 = Cfix * xlen / dx
                    If dy <> 0 Then xys2 = ylen / dy
                End If
                ' When one extent is zero its fit was never computed, so only the other one is
                ' used.
                If dx = 0 Then
                    XYscale = xys2
                ElseIf dy = 0 Then
                    XYscale = xys1
                ElseIf xys2 < xys1 Then
                    XYscale = xys2
                Else
                    XYscale = xys1
                End If
            Case 1
                If Cfix < 1.0F Then
                    If dy <> 0 Then xys1 = xlen / dy
                    If dx <> 0 Then xys2 = ylen / dx / Cfix
                Else
                    If dy <> 0 Then xys1 = Cfix * xlen / dy
                    If dx <> 0 Then xys2 = ylen / dx
                End If
                If dy = 0 Then
                    XYscale = xys2
                ElseIf dx = 0 Then
                    XYscale = xys1
                ElseIf xys2 < xys1 Then
                    XYscale = xys2
                Else
                    XYscale = xys1
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Marks every element for drawing, sets the drawn range to all elements and stores the mesh's
    ''' lower bounds in XaxisMin and YaxisMin. Kaxis becomes 1 when the mesh is more than 1.2 times
    ''' taller than wide. The maxima are only local here.
    ''' </summary>
    Sub Elem2DPrep()
        Dim ie As Integer
        Dim xmax1, ymax1, aspt As Single
        ReDim KdrawElem(Nelem)
        KE1 = 1 : KE2 = Nelem
        KnumDisp = 0 : KnumSize = 8
        For ie = KE1 To KE2
            KdrawElem(ie) = 1
        Next ie
        aspt = 1.2F : Kaxis = 0
        AxisCheck(Kaxis, 1, Nelem, aspt, XaxisMin, xmax1, YaxisMin, ymax1)
    End Sub
    ''' <summary>
    ''' Expects Xmouse and Ymouse already in model units, as MouseCalc2 leaves them. An element
    ''' stays drawn only if all eight nodes satisfy Xmouse(1) &lt;= X &lt;= Xmouse(2) and lie
    ''' between the two Ymouse values, where Kaxis decides which corner is the lower y bound. Hidden
    ''' elements stay hidden. k1 and k2 return the smallest and largest kept element numbers.
    ''' </summary>
    Sub ElemSearch2(ByRef k1 As Integer, ByRef k2 As Integer)
        'マウスの四角部で囲まれた要素を探す。
        '左上隅マウス座標　xm1, ym1
        '右下隅マウス座標　xm2, ym2 とする。
        Dim KdrawElemb(Nelem) As Integer
        Dim ib, ic, ie, ke, kb1, kb2 As Integer, dx1, dx2, dy1, dy2 As Single
        ic = 0
        For ie = 1 To Nelem
            ' The copy restores the previous selection when the rectangle holds no element.
            KdrawElemb(ie) = KdrawElem(ie)
            If KdrawElem(ie) > 0 Then
                For ke = 1 To 8
                    ib = NNelem(ie, ke)
                    dx1 = X(ib) - Xmouse(1)
                    dx2 = X(ib) - Xmouse(2)
                    If dx1 >= 0.0F And dx2 <= 0.0F Then
                        If Kaxis = 0 Then
                            dy1 = Y(ib) - Ymouse(2)
                            dy2 = Y(ib) - Ymouse(1)
                        Else
                            dy1 = Y(ib) - Ymouse(1)
                            dy2 = Y(ib) - Ymouse(2)
                        End If
                        If dy1 >= 0.0F And dy2 <= 0.0F Then
                            'この節点座標を含む要素である
                            If ke = 8 Then
                                KdrawElem(ie) = 1
                                If ic = 0 Then
                                    ic = 1
                                    kb1 = ie : kb2 = ie
                                ElseIf ie < kb1 Then
                                    kb1 = ie
                                ElseIf ie > kb2 Then
                                    kb2 = ie
                                End If
                            End If
                        Else
                            KdrawElem(ie) = 0
                            Exit For
                        End If
                    Else
                        KdrawElem(ie) = 0
                        Exit For
                    End If
                Next ke
            End If
        Next ie
        k1 = kb1 : k2 = kb2
        ' kb1 starts at 0 and is set only when an element is kept, so k1 = 0 means nothing was
        ' inside.
        If k1 = 0 Then
            For ie = 1 To Nelem
                KdrawElem(ie) = KdrawElemb(ie)
            Next ie
        End If
    End Sub
    ''' <summary>
    ''' For "C:\x\f.txt" the last "." is at 7, after the last "\" at 5, so fxb is "C:\x\f". For
    ''' "C:\a.b\data" the dot comes before the last "\", so the whole path is returned.
    ''' </summary>
    Sub FileName(ByVal fxx As String, ByRef fxb As String)
        Dim i As Integer
        ' Cuts at the last "." of the file name, so a dot in a folder name stays.
        i = InStrRev(fxx, ".")
        If i < InStrRev(fxx, "\") Or i < InStrRev(fxx, "/") Then i = 0
        If i > 0 Then
            fxb = Left(fxx, i - 1)
        Else
            fxb = fxx
        End If
    End Sub
    ''' <summary>
    ''' Walks the element's eight boundary edges, starting with the edge from node 8 to node 1. It
    ''' sets ic to -1 as soon as the point lies on the clockwise side of an edge. A point on an edge
    ''' gives area 0 and is not rejected. The result means inside only when the nodes run
    ''' counterclockwise.
    ''' </summary>
    Sub InnerCheck(ByRef ic As Integer, ByVal ie As Integer, _
            ByVal xb As Single, ByVal yb As Single)
        '要素の内側にマウス座標があるか否かを判別する
        Dim ke, i2 As Integer, area, xk1, xk2, yk1, yk2 As Single
        ic = 0 : i2 = NNelem(ie, 8)
        xk2 = X(i2) : yk2 = Y(i2)
        For ke = 1 To 8
            xk1 = xk2 : yk1 = yk2 : i2 = NNelem(ie, ke)
            xk2 = X(i2) : yk2 = Y(i2)
            AreaCalc(area, xk1, yk1, xk2, yk2, xb, yb)
            If area < 0.0F Then
                ic = -1
                Exit For
            End If
        Next ke
    End Sub
    ''' <summary>
    ''' Inverts XYCalc2 for both mouse corners, replacing pixel values with model coordinates in
    ''' place, so it must run exactly once per selection. With Cfix 1, Kaxis 0, XYscale 40, Xlower
    ''' 10 and XaxisMin 0, pixel x 90 becomes (90 - 10) / 40 = 2.
    ''' </summary>
    Sub MouseCalc2()
        Dim kc As Integer
        Dim xc, xn, yc, yn As Single
        For kc = 1 To 2
            xn = Xmouse(kc) : yn = Ymouse(kc)
            If Cfix < 1.0F Then
                If Kaxis = 0 Then
                    xc = (xn - Xlower) / XYscale + XaxisMin
                    yc = (Yupper - yn) / XYscale / Cfix + YaxisMin
                Else
                    xc = (yn - Ylower) / XYscale / Cfix + XaxisMin
                    yc = (xn - Xlower) / XYscale + YaxisMin
                End If
            Else
                If Kaxis = 0 Then
                    xc = Cfix * (xn - Xlower) / XYscale + XaxisMin
                    yc = (Yupper - yn) / XYscale + YaxisMin
                Else
                    xc = (yn - Ylower) / XYscale + XaxisMin
                    yc = Cfix * (xn - Xlower) / XYscale + YaxisMin
                End If
            End If
            Xmouse(kc) = xc : Ymouse(kc) = yc
        Next kc
    End Sub
    ''' <summary>
    ''' Sets each line's start node to a node whose coordinates exactly equal its start point, or 0
    ''' if none does. Exit For leaves only the node loop, so later elements are still searched and a
    ''' later match replaces an earlier one.
    ''' </summary>
    Sub NodePointSet()
        Dim ie, ke, ip, nfn, n As Integer
        For ip = 1 To Nflow
            nfn = 0
            For ie = 1 To Nelem
                For ke = 1 To 8
                    n = NNelem(ie, ke)
                    If Xstart(ip) = X(n) And Ystart(ip) = Y(n) Then
                        nfn = n : Exit For
                    End If
                Next ke
            Next ie
            NPstart(ip) = nfn
        Next ip
    End Sub
    ''' <summary>
    ''' Sets ic to 1 when edge (i1,i2) matches edge (j1,j2) in either direction, so (3,7) and (7,3)
    ''' match.
    ''' </summary>
    Sub NumCheck(ByRef ic As Integer, ByRef i1 As Integer, _
                 ByRef i2 As Integer, ByRef j1 As Integer, ByRef j2 As Integer)
        ic = 0
        If i1 = j1 Then
            If i2 = j2 Then
                ic = 1
            End If
        ElseIf i1 = j2 Then
            If i2 = j1 Then
                ic = 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads three option values, one per line, in the order OptFileOut writes them. Val turns a
    ''' non-numeric line into 0, and a missing file leaves the current values unchanged.
    ''' </summary>
    Sub OptFileIn()
        Dim stF As StreamReader
        Dim fie As String
        fie = DirOpen + "\FL2LMenu.tmp"
        Try
            stF = New StreamReader(fie)
            KdataBackup = Val(stF.ReadLine())
            Kscreen = Val(stF.ReadLine())
            KcomSide = Val(stF.ReadLine())
            stF.Close()
        Catch ex As Exception
        End Try
    End Sub
    Sub OptFileOut()
        Dim stw As StreamWriter
        Dim fie As String
        fie = DirOpen + "\FL2LMenu.tmp"
        stw = New StreamWriter(fie)
        stw.WriteLine(KdataBackup)
        stw.WriteLine(Kscreen)
        stw.WriteLine(KcomSide)
        stw.Close()
    End Sub
    ''' <summary>
    ''' Draws only the outline of the drawn elements from k1 to k2. The first pass marks, in KLplot,
    ''' every edge that two drawn elements share. The second pass draws only the unmarked edges.
    ''' Edge ks runs from node ks-1 to node ks, with node 8 before node 1, so both passes index
    ''' edges the same way.
    ''' </summary>
    Sub OutlineDraw(ByRef gr As Graphics, ByVal icheck As Integer, _
                ByVal k1 As Integer, ByVal k2 As Integer)
        Dim ie, mp1, mp1b, mp2, mp2b As Integer, ks1, ks2, ic As Integer
        Dim kc1, kc2 As Integer, x1, y1, x2, y2 As Single
        ' A new zeroed array is made on each call, so no marks carry over between calls.
        Dim KLplot(Nelem, 8) As Integer
        For kc1 = k1 To k2
            If KdrawElem(kc1) > 0 Then
                mp1 = NNelem(kc1, 8)
                For ks1 = 1 To 8
                    mp1b = NNelem(kc1, ks1)
                    For kc2 = kc1 + 1 To k2
                        If KdrawElem(kc2) > 0 Then
                            mp2 = NNelem(kc2, 8)
                            For ks2 = 1 To 8
                                mp2b = NNelem(kc2, ks2)
                                NumCheck(ic, mp1, mp1b, mp2, mp2b)
                                If ic = 1 Then
                                    KLplot(kc1, ks1) = 1
                                    KLplot(kc2, ks2) = 1
                                End If
                                ' Carries the current node forward as the start of the next edge.
                                mp2 = mp2b
                            Next ks2
                        End If
                    Next kc2
                    mp1 = mp1b
                Next ks1
            End If
        Next kc1
        For ie = k1 To k2
            If KdrawElem(ie) > 0 Then
                mp1 = NNelem(ie, 8) : x1 = X(mp1) : y1 = Y(mp1)
                XYCalc2(icheck, x1, y1)
                For ks1 = 1 To 8
                    mp1b = NNelem(ie, ks1) : x2 = X(mp1b) : y2 = Y(mp1b)
                    XYCalc2(icheck, x2, y2)
                    If KLplot(ie, ks1) = 0 Then
                        gr.DrawLine(Pens.Black, x1, y1, x2, y2)
                    End If
                    mp1 = mp1b : x1 = x2 : y1 = y2
                Next ks1
            End If
        Next ie
    End Sub
    ''' <summary>
    ''' A ktim of 0 or less stores the current time in Timst. A positive ktim formats the whole
    ''' seconds since then; 3725 seconds gives 1 h, then 125 s gives 2 min and 5 s, written " 1h
    ''' 2min 5s" because Str adds leading spaces.
    ''' </summary>
    Sub TimCal(ByVal ktim As Integer, ByRef timn As String)
        Dim time2 As Date
        Dim td, thr, tmin, tsec As Single
        time2 = Now
        If ktim > 0 Then
            td = DateDiff(DateInterval.Second, Timst, time2)
            thr = Int(td / 3600.0F) : td = td - thr * 3600.0F
            tmin = Int(td / 60.0F) : tsec = td - tmin * 60.0F : tsec = Int(tsec)
            timn = Str(thr) + "h" + Str(tmin) + "min" + Str(tsec) + "s"
        Else
            Timst = time2
        End If
    End Sub
    ''' <summary>
    ''' Reads the structure, Fm and result file names in the order TmpFileOut writes them; a missing
    ''' file leaves them unchanged.
    ''' </summary>
    Sub TmpFileIn()
        Dim stF As StreamReader
        Dim fie As String
        fie = DirOpen + "\FlowLine.tmp"
        Try
            stF = New StreamReader(fie)
            Fstruct = stF.ReadLine() : Fm = stF.ReadLine()
            Fy = stF.ReadLine()
            stF.Close()
        Catch ex As Exception
        End Try
    End Sub
    Sub TmpFileOut()
        Dim stw As StreamWriter
        Dim fie As String
        fie = DirOpen + "\FlowLine.tmp"
        stw = New StreamWriter(fie)
        stw.WriteLine(Fstruct) : stw.WriteLine(Fm) : stw.WriteLine(Fy)
        stw.Close()
    End Sub
    ''' <summary>
    ''' Moves UFileA(0) to the front of the recent list. If it already sits in slot ib, slots 0 to
    ''' ib-1 shift down one and overwrite slot ib, removing the duplicate. Otherwise the whole list
    ''' shifts and slot 6 drops off. With A, B, C and B in slot 0, the result is B, A, C. The list
    ''' is then saved.
    ''' </summary>
    Sub UFileAddA()
        Dim ia, ic, ib As Integer
        ic = 0
        For ib = 1 To 6
            If UFileA(ib) = UFileA(0) Then
                For ia = ib - 1 To 0 Step -1
                    UFileA(ia + 1) = UFileA(ia)
                Next ia
                ic = 1
                Exit For
            End If
        Next ib
        If ic = 0 Then
            For ia = 5 To 0 Step -1
                UFileA(ia + 1) = UFileA(ia)
            Next ia
        End If
        UseFileAOut()
    End Sub
    ''' <summary>
    ''' Fills the slots from 1 upward, one line each, leaving slot 0 alone.
    ''' </summary>
    Sub UseFileAIn()
        Dim stF As StreamReader
        Dim fie As String
        Dim ia As Integer
        fie = DirOpen + "\FL2LUFileA.tmp"
        Try
            stF = New StreamReader(fie)
            ia = 0
            Do While stF.Peek <> -1
                ia = ia + 1 : UFileA(ia) = stF.ReadLine()
            Loop
            stF.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stops at the first empty slot, so any names after a gap are not written.
    ''' </summary>
    Sub UseFileAOut()
        Dim stw As StreamWriter
        Dim fie As String
        Dim ia As Integer
        fie = DirOpen + "\FL2LUFileA.tmp"
        stw = New StreamWriter(fie)
        For ia = 1 To 6
            If UFileA(ia) = "" Then Exit For
            stw.WriteLine(UFileA(ia))
        Next ia
        stw.Close()
    End Sub
    ''' <summary>
    ''' Maps a model point in place to pixels. With Cfix 1, icheck 0, XYscale 40, zero axis minima,
    ''' Xlower 10 and Yupper 310, point (2,3) becomes (90, 190), with y rising up the screen. With
    ''' icheck 1, model y runs across from Xlower and model x runs down from Ylower.
    ''' </summary>
    Sub XYCalc2(ByRef icheck As Integer, ByRef xb As Single, ByRef yb As Single)
        Dim xa, ya As Single
        xa = xb - XaxisMin : ya = yb - YaxisMin
        If Cfix < 1.0F Then
            If icheck = 0 Then
                xb = xa * XYscale + Xlower
                yb = Yupper - ya * XYscale * Cfix
            Else
                xb = ya * XYscale + Xlower
                yb = xa * XYscale * Cfix + Ylower
            End If
        Else
            If icheck = 0 Then
                xb = xa * XYscale / Cfix + Xlower
                yb = Yupper - ya * XYscale
            Else
                xb = ya * XYscale / Cfix + Xlower
                yb = xa * XYscale + Ylower
            End If
        End If
    End Sub
End Module
