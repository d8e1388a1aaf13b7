Public Class FL2LDat2

#Region "変数の定義"
    ' 1 while the table is being filled or an edit is being taken, so that neither is taken as a
    ' new edit.
    Dim KTableSet As Integer

#End Region

#Region "Table of flow line start points"
    ' Callers hold KTableSet at 1 around it.
    Private Sub RowDisp(ByVal II As Integer)
        With DataGridView1.Rows(II - 1)
            .Cells(0).Value = II
            .Cells(1).Value = FL2LCom.KFcolor(II)
            .Cells(2).Value = FL2LCom.NPstart(II)
            .Cells(3).Value = FL2LCom.Xstart(II)
            .Cells(4).Value = FL2LCom.Ystart(II)
        End With
    End Sub

    Private Sub TableDisp()
        Dim II As Integer

        Me.Label1.Text = FL2LCom.Title
        ' The header words follow DfileOutU: R and Z for Ntype 4.
        If FL2LCom.Ntype < 4 Then
            DataGridView1.Columns(3).HeaderText = "始点Ｘ"
            DataGridView1.Columns(4).HeaderText = "始点Ｙ"
        Else
            DataGridView1.Columns(3).HeaderText = "始点Ｒ"
            DataGridView1.Columns(4).HeaderText = "始点Ｚ"
        End If
        KTableSet = 1
        DataGridView1.Rows.Clear()
        If FL2LCom.Nflow > 0 Then DataGridView1.Rows.Add(FL2LCom.Nflow)
        For II = 1 To FL2LCom.Nflow
            RowDisp(II)
        Next II
        KTableSet = 0
    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Dim II, NP As Integer
        Dim Vbuf As Double

        If KTableSet > 0 Or e.RowIndex < 0 Then Exit Sub
        KTableSet = 1
        II = e.RowIndex + 1
        Vbuf = Val(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        Select Case e.ColumnIndex
            Case 1
                FL2LCom.KFcolor(II) = CInt(Vbuf)
                FL2LCom.KdataChange = 1
            Case 2
                ' A node number gives the start point that node's coordinates.
                NP = CInt(Vbuf)
                If NP < 1 Or NP > FL2LCom.Npoint Then
                    MsgBox("節点番号は1～" & LTrim(Str(FL2LCom.Npoint)) & "で入力してください！", MsgBoxStyle.OkOnly, "入力エラー")
                Else
                    FL2LCom.NPstart(II) = NP
                    FL2LCom.Xstart(II) = FL2LCom.X(NP)
                    FL2LCom.Ystart(II) = FL2LCom.Y(NP)
                    FL2LCom.KdataChange = 1
                End If
            Case 3, 4
                ' New coordinates look up the node standing there (0 when there is none).
                If e.ColumnIndex = 3 Then
                    FL2LCom.Xstart(II) = CSng(Vbuf)
                Else
                    FL2LCom.Ystart(II) = CSng(Vbuf)
                End If
                FL2LCom.NodePointSet()
                FL2LCom.KdataChange = 1
        End Select
        RowDisp(II)
        KTableSet = 0
    End Sub
#End Region

#Region "Buttons and so on"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        FL2LCom.Elem2DPrep()
        Dim FL2LDraw As New FlowLine.FL2LDraw
        FL2LDraw.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim FL2LDat1 As New FlowLine.FL2LDat1
        FL2LDat1.Show()
        Me.Close()
    End Sub
#End Region

    Private Sub FL2LDat2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TableDisp()
    End Sub

    Private Sub FL2LDat2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Shows a start point that FL2LDraw2 has set meanwhile.
        If KTableSet = 0 Then TableDisp()
    End Sub

End Class
