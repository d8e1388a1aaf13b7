''' <summary>
''' Lets the user make one of the eight nodes of element FL2LCom.KmouseElem the start point of a
''' flow line. On load the list shows each node with its coordinates, and the line number defaults
''' to 1. On set, the line number is checked against 1..Nflow, the node's number and coordinates go
''' into NPstart, Xstart and Ystart, and both change flags are raised.
''' </summary>
Public Class FL2LDraw2

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim NL, NP As Integer

        NL = CInt(Val(Me.TextBox1.Text))
        If Me.ListBox1.SelectedIndex < 0 Then
            MsgBox("始点とする節点を選んでください！", MsgBoxStyle.OkOnly, "入力エラー")
            Exit Sub
        End If
        If NL < 1 Or NL > FL2LCom.Nflow Then
            MsgBox("流跡線番号は1～" & LTrim(Str(FL2LCom.Nflow)) & "で入力してください！", MsgBoxStyle.OkOnly, "入力エラー")
            Exit Sub
        End If
        ' List index 0 is node slot 1 of the element, hence the +1.
        NP = FL2LCom.NNelem(FL2LCom.KmouseElem, Me.ListBox1.SelectedIndex + 1)
        FL2LCom.NPstart(NL) = NP
        FL2LCom.Xstart(NL) = FL2LCom.X(NP)
        FL2LCom.Ystart(NL) = FL2LCom.Y(NP)
        ' FL2LDraw redraws with the new start point when it is activated again.
        FL2LCom.KdataChange = 1
        FL2LCom.KmouseDchange = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub FL2LDraw2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim K, NP As Integer

        Me.Label1.Text = "要素番号" & Str(FL2LCom.KmouseElem)
        For K = 1 To 8
            NP = FL2LCom.NNelem(FL2LCom.KmouseElem, K)
            Me.ListBox1.Items.Add("節点" & Str(NP) & "    X=" & Str(FL2LCom.X(NP)) & "    Y=" & Str(FL2LCom.Y(NP)))
        Next K
        Me.TextBox1.Text = "1"
    End Sub

End Class
