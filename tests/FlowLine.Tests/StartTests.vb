Imports System.IO

Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub MainWindowReadsSettingsAndOpensTheJobs()
        ' Once the menu has loaded, this options file must set both Kscreen and KcomSide to 1.
        File.WriteAllLines(Path.Combine(AppDir(), "FL2LMenu.tmp"), {"0", "1", "1"})
        FL2LCom.Kscreen = 0 : FL2LCom.KcomSide = 0
        Dim menu As New FL2LMenu
        menu.Show()
        ' DirOpen becomes the assembly's folder, replacing the work folder set by the base class.
        Assert.Equal(AppDir(), FL2LCom.DirOpen)
        Assert.Equal(1, FL2LCom.Kscreen)
        Assert.Equal(1, FL2LCom.KcomSide)
        ' Kscreen 1 is the standard screen: FL2LDraw opens with its 600x450 picture.
        FL2LCom.DfileInput2U(Stub("channel.dat"))
        FL2LCom.Elem2DPrep()
        Dim draw As New FL2LDraw
        draw.Show()
        Assert.Equal(New Size(600, 450), draw.PictureBox1.Size)
        ' Each menu button must open its form; Button2 also sets InOut to 0 so the dialog opens a
        ' file.
        menu.Button1.PerformClick()
        Assert.NotNull(Find(Of FL2LDat1)())
        menu.Button2.PerformClick()
        Assert.NotNull(Find(Of AnalDat6)())
        Assert.Equal(0, FL2LCom.InOut)
        menu.Button3.PerformClick()
        Assert.NotNull(Find(Of FL2LPos5)())
        menu.Button4.PerformClick()
        Assert.True(menu.IsDisposed)
    End Sub

    <Fact>
    Public Sub ElemSearch2KeepsWhollyInsideElementsOrRestores()
        FL2LCom.DfileInput2U(Stub("channel.dat"))
        FL2LCom.Elem2DPrep()
        ' Slots 1 and 2 hold the two corners of the box in mesh coordinates.
        ReDim FL2LCom.Xmouse(2), FL2LCom.Ymouse(2)
        Dim k1, k2 As Integer
        ' Upright layout: Ymouse(1) is the top edge, Ymouse(2) the bottom one.
        FL2LCom.Xmouse(1) = -0.1F : FL2LCom.Xmouse(2) = 2.1F
        FL2LCom.Ymouse(1) = 2.1F : FL2LCom.Ymouse(2) = 0.9F
        FL2LCom.ElemSearch2(k1, k2)
        ' The box spanning x -0.1..2.1 and y 0.9..2.1 wholly holds elements 2 and 4, which
        ' KdrawElem marks with 1.
        Assert.Equal({2, 4}, {k1, k2})
        Assert.Equal({0, 0, 1, 0, 1, 0, 0, 0, 0}, FL2LCom.KdrawElem)
        ' A box that holds no whole element leaves the selection as it was.
        FL2LCom.Xmouse(1) = 0.2F : FL2LCom.Xmouse(2) = 3.8F
        FL2LCom.Ymouse(1) = 1.8F : FL2LCom.Ymouse(2) = 0.2F
        FL2LCom.ElemSearch2(k1, k2)
        ' k1 = 0 means that no whole element was found.
        Assert.Equal(0, k1)
        Assert.Equal({0, 0, 1, 0, 1, 0, 0, 0, 0}, FL2LCom.KdrawElem)
    End Sub

    <Fact>
    Public Sub MouseCalc2UndoesXYCalc2InBothLayoutsAndDensities()
        ' Margins in pixels, mesh origin (1,-2) and 50 pixels per unit, with Cfix and Kaxis varied
        ' below.
        FL2LCom.Xlower = 40 : FL2LCom.Yupper = 410 : FL2LCom.Ylower = 40
        FL2LCom.XaxisMin = 1 : FL2LCom.YaxisMin = -2 : FL2LCom.XYscale = 50
        ReDim FL2LCom.Xmouse(2), FL2LCom.Ymouse(2)
        For Each cfix As Single In {1.0F, 0.8F}
            For kaxis As Integer = 0 To 1
                FL2LCom.Cfix = cfix : FL2LCom.Kaxis = kaxis
                ' Mesh point (3.5,0.25) goes to pixels and back and must match to within 0.0005.
                Dim xs As Single = 3.5F, ys As Single = 0.25F
                FL2LCom.XYCalc2(kaxis, xs, ys)
                FL2LCom.Xmouse(1) = xs : FL2LCom.Ymouse(1) = ys
                FL2LCom.Xmouse(2) = xs : FL2LCom.Ymouse(2) = ys
                FL2LCom.MouseCalc2()
                Assert.Equal(3.5, FL2LCom.Xmouse(1), 3)
                Assert.Equal(0.25, FL2LCom.Ymouse(1), 3)
            Next
        Next
    End Sub

    <Fact>
    Public Sub AxisCheckRotatesOnlyATallMesh()
        FL2LCom.DfileInput2U(Stub("channel.dat"))
        FL2LCom.Elem2DPrep()
        ' The channel is wider than it is tall, so it is not rotated and both axes start at 0.
        Assert.Equal(0, FL2LCom.Kaxis)
        Assert.Equal({0.0F, 0.0F}, {FL2LCom.XaxisMin, FL2LCom.YaxisMin})
        ' The same mesh stood on end is 4 high and 2 wide.
        Dim xs() As Single = FL2LCom.X
        FL2LCom.X = FL2LCom.Y : FL2LCom.Y = xs
        ' Elem2DPrep now picks the rotated layout.
        FL2LCom.Elem2DPrep()
        Assert.Equal(1, FL2LCom.Kaxis)
    End Sub
End Class
