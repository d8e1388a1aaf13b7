''' <summary>
''' Asks for a data file name to save or to open, chosen by the shared flag FL2LCom.InOut (1 saves,
''' any other value opens), which must be set before the form is shown because the load handler
''' reads it. On load the wording follows InOut, the combo lists the non-empty recent names, and its
''' text starts as FL2LCom.Fm. The browse button opens the matching file dialog. The main button
''' stores the trimmed name in Fm and saves or reads the file. It then puts the name at the head of
''' the recent list, writes the names out and closes. A failed read shows a message and leaves the
''' form open.
''' </summary>
Public Class AnalDat6

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Fdialog As FileDialog

        'Call the file dialog: SaveFileDialog for saving (InOut 1), OpenFileDialog for opening
        If FL2LCom.InOut = 1 Then
            Fdialog = SaveFileDialog1
        Else
            Fdialog = OpenFileDialog1
        End If
        Fdialog.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
        ' FilterIndex counts from 1, so 2 picks the *.dat filter.
        Fdialog.FilterIndex = 2
        Fdialog.FileName = Me.ComboBox1.Text
        ' Cancelling the dialog leaves the typed name as it was.
        If Fdialog.ShowDialog() = DialogResult.OK Then Me.ComboBox1.Text = Fdialog.FileName
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        FL2LCom.Fm = Trim(Me.ComboBox1.Text)
        If FL2LCom.Fm = "" Then
            MsgBox("ファイル名を入力してください！", MsgBoxStyle.OkOnly, "入力エラー")
            Exit Sub
        End If
        If FL2LCom.InOut = 1 Then
            FL2LCom.DfileOutU(FL2LCom.Fm)
        Else
            Try
                FL2LCom.DfileInputU(FL2LCom.Fm)
            Catch ex As Exception
                MsgBox("データファイルを読み込めません！", MsgBoxStyle.OkOnly, "ファイルエラー")
                Exit Sub
            End Try
        End If
        ' The file goes to the top of the recent files, and the names are kept for the next start.
        FL2LCom.UFileA(0) = FL2LCom.Fm
        FL2LCom.UFileAddA()
        FL2LCom.TmpFileOut()
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub AnalDat6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim II As Integer

        If FL2LCom.InOut = 1 Then
            Me.Label1.Text = "保存するデータファイル名"
            Me.Button2.Text = "保存"
        Else
            Me.Label1.Text = "開くデータファイル名"
            Me.Button2.Text = "開く"
        End If
        For II = 1 To 6
            ' Slot 0 is skipped: Button2 fills it with the new name just before UFileAddA.
            If FL2LCom.UFileA(II) <> "" Then Me.ComboBox1.Items.Add(FL2LCom.UFileA(II))
        Next II
        Me.ComboBox1.Text = FL2LCom.Fm
    End Sub

End Class
