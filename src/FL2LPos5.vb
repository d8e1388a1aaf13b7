Public Class FL2LPos5

#Region "Reading of the node velocities"
    ''' <summary>
    ''' Reads the node velocities into Tfp, u at 2n-1 and v at 2n. The non-viscous result has them
    ''' in columns 2 and 3 of section ＊＊ 節点の結果出力 ＊＊; the viscous one in columns 1 and 2 of
    ''' section ＊＊ 速度・圧力等の出力 ＊＊ or, when unsteady, of the time mesh block Ktime, which
    ''' has two lines before its rows instead of one.
    ''' </summary>
    Private Sub TfpInput(ByVal fxx As String)
        Dim II, NP, K As Integer
        Dim Fxstr, Mark, Cbuf() As String
        Dim fr As System.IO.StreamReader

        ReDim FL2LCom.Tfp(2 * FL2LCom.Npoint)
        K = 1
        If FL2LCom.IncVisc = 0 Then
            Mark = "＊＊ 節点の結果出力 ＊＊"
            K = 2
        ElseIf FL2LCom.Mstat = 0 Then
            Mark = "＊＊ 速度・圧力等の出力 ＊＊"
        Else
            Mark = "＜時間メッシュ番号、時間＞"
        End If
        fr = New System.IO.StreamReader(fxx)
        Try
            ' At the end of the file ReadLine gives Nothing, and Split raises.
            Do
                Cbuf = fr.ReadLine.Split(","c)
            Loop Until Cbuf(0) = Mark AndAlso (FL2LCom.Mstat = 0 OrElse CInt(Cbuf(1)) = FL2LCom.Ktime)
            If FL2LCom.Mstat > 0 Then Fxstr = fr.ReadLine
            Fxstr = fr.ReadLine
            For NP = 1 To FL2LCom.Npoint
                II = NP * 2 - 1
                Cbuf = fr.ReadLine.Split(","c)
                FL2LCom.Tfp(II) = CSng(Cbuf(K))
                FL2LCom.Tfp(II + 1) = CSng(Cbuf(K + 1))
            Next NP
        Finally
            fr.Close()
        End Try
    End Sub
#End Region

#Region "Buttons and so on"
    Private Sub PosSet(ByVal Kpos As Integer)
        FL2LCom.MeshStd = CInt(Val(Me.TextBox1.Text))
        If FL2LCom.MeshStd < 1 Then FL2LCom.MeshStd = 100
        If FL2LCom.Mstat > 0 Then
            FL2LCom.Ktime = CInt(Val(Me.TextBox2.Text))
            If FL2LCom.Ktime < 1 Then FL2LCom.Ktime = 1
            If FL2LCom.Ktime > FL2LCom.Ntime Then FL2LCom.Ktime = FL2LCom.Ntime
        End If
        If FL2LCom.Nflow < 1 Then
            MsgBox("流跡線の始点がありません！", MsgBoxStyle.OkOnly, "データエラー")
            Exit Sub
        End If
        Try
            TfpInput(FL2LCom.Fy)
        Catch ex As Exception
            MsgBox("FlowLiq結果ファイルを読み込めません！", MsgBoxStyle.OkOnly, "ファイルエラー")
            Exit Sub
        End Try
        FL2LCom.Elem2DPrep()
        If Kpos = 6 Then
            Dim FL2LPos6 As New FlowLine.FL2LPos6
            FL2LPos6.Show()
        Else
            Dim FL2LPos7 As New FlowLine.FL2LPos7
            FL2LPos7.Show()
        End If
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PosSet(6)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        PosSet(7)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
#End Region

    Private Sub FL2LPos5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Label1.Text = FL2LCom.Title
        Me.Label2.Text = "FlowLiq結果ファイル：" & FL2LCom.Fy
        If FL2LCom.MeshStd < 1 Then FL2LCom.MeshStd = 100
        Me.TextBox1.Text = LTrim(Str(FL2LCom.MeshStd))
        ' Only a viscous result has a header with Mstat; Mstat > 0 means it is unsteady.
        FL2LCom.Mstat = 0
        If FL2LCom.IncVisc = 1 Then
            Try
                FL2LCom.CfileIn1U(FL2LCom.Fy)
            Catch ex As Exception
                FL2LCom.Mstat = 0
            End Try
        End If
        If FL2LCom.Ktime < 1 Then FL2LCom.Ktime = 1
        Me.TextBox2.Text = LTrim(Str(FL2LCom.Ktime))
        Me.Label5.Text = "（1～" & LTrim(Str(FL2LCom.Ntime)) & "）"
        Me.Label4.Visible = FL2LCom.Mstat > 0
        Me.TextBox2.Visible = FL2LCom.Mstat > 0
        Me.Label5.Visible = FL2LCom.Mstat > 0
    End Sub

End Class
