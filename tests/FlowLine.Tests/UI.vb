Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the forms as a user does: clicks, typed text, and the answers to message boxes.
''' Each test starts with no form open and the shared state of a fresh start.
''' </summary>
Public MustInherit Class FormTest
    ' The stand-in FlowLiq files, copied to a folder of their own, where the tests also write.
    Protected Shared ReadOnly Work As String = MakeWork()

    Private Shared Function MakeWork() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "flowline_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each f As String In Directory.GetFiles(Path.Combine(AppDir(), "flowliq"))
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        Return dir
    End Function

    Protected Shared Function AppDir() As String
        Return Path.GetDirectoryName(GetType(FL2LMenu).Assembly.Location)
    End Function

    Protected Shared Function Stub(ByVal name As String) As String
        Return Path.Combine(Work, name)
    End Function

    Protected Sub New()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        FL2LCom.DirOpen = Work
        FL2LCom.Title = "" : FL2LCom.Fstruct = "" : FL2LCom.Fy = "" : FL2LCom.Fm = ""
        FL2LCom.Nflow = 0 : FL2LCom.KindFLSet = 0 : FL2LCom.Nskip = 0
        FL2LCom.Kscreen = 1 : FL2LCom.KcomSide = 0 : FL2LCom.MeshStd = 0 : FL2LCom.Ktime = 0
        ReDim FL2LCom.UFileA(6)
    End Sub

    ''' <summary>Runs act, answering every message box it shows with reply; returns their texts.</summary>
    Protected Shared Function Answer(ByVal act As Action, Optional ByVal reply As DialogResult = DialogResult.Yes) As List(Of String)
        Dim said As New List(Of String)
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                    If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                                        said.Add(MessageText(f))
                                        f.DialogResult = reply
                                    End If
                                Next
                            End Sub
        tm.Start()
        Try
            act()
            Application.DoEvents()
        Finally
            tm.Stop()
            tm.Dispose()
        End Try
        Return said
    End Function

    Private Shared Function MessageText(ByVal f As Form) As String
        For Each fi As FieldInfo In f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If fi.FieldType Is GetType(String) AndAlso CStr(fi.GetValue(f)) <> f.Text Then Return CStr(fi.GetValue(f))
        Next
        Return f.Text
    End Function

    Protected Shared Function Find(Of T As Form)() As T
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    Protected Shared Function Field(Of T)(ByVal owner As Object, ByVal name As String) As T
        Return CType(owner.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), T)
    End Function

    ''' <summary>A mouse event on the picture, as a press, drag or release of the user.</summary>
    Protected Shared Sub Mouse(ByVal pic As Control, ByVal kind As String, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouse" & kind, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(
            pic, {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' A left drag from (300,300) over (200,200) to (100,250) gives the frame x 100..300, y
    ''' 250..300; a middle drag of (60,30), then a middle click, pans by (60,30).
    ''' </summary>
    Protected Shared Sub DragFrameAndPan(ByVal form As Form, ByVal pic As Control)
        Mouse(pic, "Down", MouseButtons.Left, 300, 300)
        Mouse(pic, "Move", MouseButtons.Left, 200, 200)
        Mouse(pic, "Move", MouseButtons.Left, 100, 250)
        Assert.Equal({100.0F, 300.0F, 250.0F, 300.0F}, {FL2LCom.Xmouse(1), FL2LCom.Xmouse(2), FL2LCom.Ymouse(1), FL2LCom.Ymouse(2)})
        Mouse(pic, "Down", MouseButtons.Middle, 200, 200)
        Mouse(pic, "Move", MouseButtons.Middle, 260, 230)
        Mouse(pic, "Up", MouseButtons.Middle, 260, 230)
        Mouse(pic, "Down", MouseButtons.Middle, 100, 100)
        Mouse(pic, "Up", MouseButtons.Middle, 100, 100)
        Assert.Equal({60.0F, 30.0F}, {Field(Of Single)(form, "Xmove"), Field(Of Single)(form, "Ymove")})
    End Sub

    ''' <summary>FL2LDat1 filled in and 設定 clicked: returns the start-point table it opens.</summary>
    Protected Shared Function DataEntry(ByVal fstruct As String, ByVal mode As Integer, ByRef said As List(Of String), Optional ByVal fresult As String = Nothing) As FL2LDat2
        Dim dat1 As New FL2LDat1
        dat1.Show()
        dat1.TextBox1.Text = "水路"
        dat1.TextBox3.Text = Stub(fstruct & ".dat")
        dat1.TextBox4.Text = Stub(If(fresult, fstruct) & ".rep")
        If mode = 1 Then dat1.RadioButton2.Checked = True Else dat1.RadioButton3.Checked = True
        said = Answer(Sub() dat1.Button1.PerformClick())
        Return Find(Of FL2LDat2)()
    End Function
End Class
