''' <summary>
''' Main menu that opens data entry (FL2LDat1), the file dialog AnalDat6 and the tracing setup
''' FL2LPos5. InOut is set to 0 before AnalDat6 is created, because that form reads it on load to
''' open rather than save. On load, DirOpen is set before the options, last file names and recent
''' list are read.
''' </summary>
Public Class FL2LMenu

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim FL2LDat1 As New FlowLine.FL2LDat1
        FL2LDat1.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        FL2LCom.InOut = 0
        Dim AnalDat6 As New FlowLine.AnalDat6
        AnalDat6.Show()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim FL2LPos5 As New FlowLine.FL2LPos5
        FL2LPos5.Show()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub FL2LMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The settings, last file names and recent files are kept in the program's folder.
        FL2LCom.DirOpen = System.IO.Path.GetDirectoryName(GetType(FL2LMenu).Assembly.Location)
        FL2LCom.OptFileIn()
        FL2LCom.TmpFileIn()
        FL2LCom.UseFileAIn()
    End Sub

End Class
