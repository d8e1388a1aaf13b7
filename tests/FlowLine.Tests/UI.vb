Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the forms as a user does: clicks, typed text, and the answers to message boxes.
''' Each test starts with no form open and the shared state of a fresh start.
''' </summary>
Public MustInherit Class FormTest
    ' The stand-in FlowLiq files, copied to a folder whose path has no dot, since FileName cuts a
    ' name at the first dot.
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

    ''' <summary>FL2LDat1 filled in and 設定 clicked: returns the start-point table it opens.</summary>
    Protected Shared Function DataEntry(ByVal fstruct As String, ByVal mode As Integer, ByRef said As List(Of String)) As FL2LDat2
        Dim dat1 As New FL2LDat1
        dat1.Show()
        dat1.TextBox1.Text = "水路"
        dat1.TextBox3.Text = Stub(fstruct & ".dat")
        dat1.TextBox4.Text = Stub(fstruct & ".rep")
        If mode = 1 Then dat1.RadioButton2.Checked = True Else dat1.RadioButton3.Checked = True
        said = Answer(Sub() dat1.Button1.PerformClick())
        Return Find(Of FL2LDat2)()
    End Function
End Class
