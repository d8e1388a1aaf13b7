Imports System.IO

Public Class FileTests
    Inherits FormTest

    ''' <summary>
    ''' Opens AnalDat6 in the given mode, types the name unless it is Nothing, clicks the main
    ''' button and returns every message shown.
    ''' </summary>
    Private Shared Function Dialog(ByVal inOut As Integer, ByVal name As String) As List(Of String)
        FL2LCom.InOut = inOut
        Dim dlg As New AnalDat6
        dlg.Show()
        If name IsNot Nothing Then dlg.ComboBox1.Text = name
        Return Answer(Sub() dlg.Button2.PerformClick())
    End Function

    <Fact>
    Public Sub SaveFromEntryThenOpenReadsEverythingBack()
        Dim said As List(Of String) = Nothing
        Dim dat2 As FL2LDat2 = DataEntry("channel", 2, said)
        dat2.DataGridView1.Rows(1).Cells(1).Value = "4"
        dat2.Button2.PerformClick()
        Dim dat1 As FL2LDat1 = Find(Of FL2LDat1)()
        ' Closing the entry asks whether to save; answering Yes opens AnalDat6 in save mode.
        Assert.Equal({"ファイルへ保存しますか？"}, Answer(Sub() dat1.Button3.PerformClick()))
        Dim dlg As AnalDat6 = Find(Of AnalDat6)()
        Dim saved As String = Stub("channelL.dat")
        Assert.Equal(saved, dlg.ComboBox1.Text)
        Assert.Equal({"データをファイルへ保存しました。"}, Answer(Sub() dlg.Button2.PerformClick()))
        Assert.True(dlg.IsDisposed)

        ' Shared state is blanked so that everything checked below can only come from the file.
        FL2LCom.Title = "" : FL2LCom.Fstruct = "" : FL2LCom.Fy = "" : FL2LCom.Ntype = 0 : FL2LCom.Nflow = 0
        Assert.Empty(Dialog(0, saved))
        Assert.Equal("水路", FL2LCom.Title)
        Assert.Equal({Stub("channel.dat"), Stub("channel.rep")}, {FL2LCom.Fstruct, FL2LCom.Fy})
        Assert.Equal({1, 3}, {FL2LCom.Ntype, FL2LCom.Nflow})
        ' Skip(1) drops the unused slot 0.
        Assert.Equal({1, 4, 3}, FL2LCom.KFcolor.Skip(1))
        Assert.Equal({2, 3, 4}, FL2LCom.NPstart.Skip(1))
        Assert.Equal({0.0F, 0.0F, 0.0F}, FL2LCom.Xstart.Skip(1))
        Assert.Equal({0.5F, 1.0F, 1.5F}, FL2LCom.Ystart.Skip(1))
        ' The names are kept for the next start, and the file heads the recent list.
        Assert.Equal({FL2LCom.Fstruct, saved, FL2LCom.Fy}, File.ReadAllLines(Path.Combine(Work, "FlowLine.tmp")))
        Assert.Equal({saved}, File.ReadAllLines(Path.Combine(Work, "FL2LUFileA.tmp")))
    End Sub

    <Fact>
    Public Sub RecentFilesHoldEachFileOnceNewestFirst()
        ' Adding A, B, A must leave A then B; adding A twice must leave A once.
        For Each names As String() In {New String() {"A", "B", "A"}, New String() {"A", "A"}}
            ReDim FL2LCom.UFileA(6)
            For Each n As String In names
                FL2LCom.UFileA(0) = n
                FL2LCom.UFileAddA()
            Next
            Assert.Equal(names.Reverse().Distinct(), File.ReadAllLines(Path.Combine(Work, "FL2LUFileA.tmp")))
        Next
        FL2LCom.UseFileAIn()
        FL2LCom.InOut = 0
        Dim dlg As New AnalDat6
        dlg.Show()
        ' Read back, the list holds only A, so the dialog offers only A.
        Assert.Equal({"A"}, dlg.ComboBox1.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub WrongOrMissingDataFilesAreRefused()
        Dim other As String = Stub("other.dat")
        ' The file exists but its header names another program, so it is refused for its content.
        File.WriteAllLines(other, {"プログラム名,FlowLiq", "構造"})
        Assert.Equal({"データファイルが違います！"}, Dialog(0, other))
        Assert.Equal({"データファイルを読み込めません！"}, Dialog(0, Stub("none.dat")))
        ' A failed read leaves the dialog open.
        Assert.False(Find(Of AnalDat6)().IsDisposed)
        ' A blank name is trimmed to empty and refused before any file access.
        Assert.Equal({"ファイル名を入力してください！"}, Dialog(0, " "))
    End Sub
End Class
