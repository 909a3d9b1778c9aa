Imports System.IO
Imports R = GARVINOR.My.Resources.Resources

''' <summary>
''' Every test class here is in the "UI" collection, so xUnit runs them one at a time; they share
''' the program's module state, its saved settings and Backup.dat.
''' </summary>
<Collection("UI")>
Public Class FilesTests
    Private ReadOnly Backup As String = System.IO.Path.Combine(GARVINOR.My.MyProject.Application.Info.DirectoryPath, "Backup.dat")

    Public Sub New()
        Ui.Reset()
        Ui.OnDialog = AddressOf Accept
        ' Attributes are reset first because File.Delete refuses a read-only file; each test
        ' therefore starts with no Backup.dat unless it writes one.
        If File.Exists(Backup) Then File.SetAttributes(Backup, FileAttributes.Normal) : File.Delete(Backup)
    End Sub

    ' Mono's file dialog is a Form: its accept button takes the FileName the dialog was given.
    Private Shared Sub Accept(ByVal dialog As Form)
        CType(dialog.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Rows become lines joined by LF and cells are joined by "|", with a Nothing cell giving empty
    ''' text, so a whole grid compares as one string.
    ''' </summary>
    Private Shared Function Table(ByVal form As GARVINOR.MainDisp) As String
        Return String.Join(vbLf, form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(
            Function(row) String.Join("|", row.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))))
    End Function

    <Fact>
    Public Sub SaveWritesAFileThatLoadReadsBack()
        ' A fresh name in the temp folder, so the load can only read what this save wrote.
        Dim csv As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        Dim saved As String = Nothing
        Dim form = Ui.Main()
        Ui.Run(Sub()
                   Ui.ToSystemNumbers(form, 2)
                   form.TxtSysNo1.Text = "1000"
                   form.TxtSysNo2.Text = "100"
                   form.Btn_Next.PerformClick()
                   saved = Table(form)
                   form.SaveFileDialog1.FileName = csv
                   form.Menu_FileSave.PerformClick()
               End Sub)
        ' A reset and a new main form come before the load, so what the second form shows comes
        ' from the file and not from the first form.
        Ui.Reset()
        Ui.OnDialog = AddressOf Accept
        form = Ui.Main()
        Ui.Run(Sub()
                   ' The save was made as system 2, which is ComType 1; choosing system 4 here
                   ' sets ComType 3, so the 1 asserted below has to come from the file.
                   form.RbtComm4.Checked = True
                   GARVINOR.Hedar.Color_Flg = True      ' as a spare-area span left open by an earlier table
                   form.OpenFileDialog1.FileName = csv
                   form.Menu_FileLoad.PerformClick()
                   Assert.Equal({"1000", "100"}, {form.TxtSysNo1.Text, form.TxtSysNo2.Text})
                   Assert.Equal(1, GARVINOR.Hedar.ComType)
                   Assert.Equal(saved, Table(form))
               End Sub)
        File.Delete(csv)
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub ClosingWithYesWritesBackupAndSavesThePort()
        Dim form = Ui.Main()
        Ui.Answer = DialogResult.Yes
        Ui.Run(Sub()
                   form.TxtSysNo1.Text = "1234"
                   GARVINOR.Hedar.Port = "COM6"
                   form.Close()
               End Sub)
        ' msg001 is the only message and is answered Yes through Ui.Answer; the backup then holds
        ' the label and the typed number as a quoted pair, "label","1234".
        Assert.Equal({R.msg001}, Ui.Messages)
        Assert.Contains("""" & form.LblSysNo1.Text & """,""1234""", File.ReadAllText(Backup))
        Assert.Equal("COM6", GetSetting(GARVINOR.Hedar.REGNAME1, GARVINOR.Hedar.REGNAME2, "Port"))
    End Sub

    <Fact>
    Public Sub ResumeLoadsBackupIntoTheTable()
        ' Header lines of key,value, a blank line, then a column row and two data rows.
        File.WriteAllText(Backup, "t,1" & vbCrLf & "d,x" & vbCrLf & "n1,1200" & vbCrLf & "n2,200" & vbCrLf & "m,0" & vbCrLf & "dev," & vbCrLf & "c,1" & vbCrLf & vbCrLf &
                          "No.,a,b,c,d,e,f,g,h" & vbCrLf & "1,200,RW,07,03,0001,3,,0" & vbCrLf & "2,201,RO,12,200,0002,5,3,0" & vbCrLf)
        Dim form = Ui.Main()
        Ui.Run(Sub()
                   form.RbtPara2.Checked = True
                   form.Btn_Next.PerformClick()
                   Assert.Equal(3, form.TabControl1.SelectedIndex)
                   Assert.Equal("1200", form.TxtSysNo1.Text)
                   ' The grid leaves out each row's first field (No.) and its last, and the second
                   ' row's f value 5 shows as 0; MKiki_No and MKiki_SubNo take columns c and d,
                   ' with "07" read as 7.
                   Assert.Equal("200|RW|07|03|0001|3|" & vbLf & "201|RO|12|200|0002|0|3", Table(form))
                   Assert.Equal({7, 12, 3, 200}, {GARVINOR.Hedar.MKiki_No(0), GARVINOR.Hedar.MKiki_No(1), GARVINOR.Hedar.MKiki_SubNo(0), GARVINOR.Hedar.MKiki_SubNo(1)})
                   ' The last row's spare-area span runs past the table; loading the file again shows it the same.
                   form.OpenFileDialog1.FileName = Backup
                   form.Menu_FileLoad.PerformClick()
                   Assert.Equal("200|RW|07|03|0001|3|" & vbLf & "201|RO|12|200|0002|0|3", Table(form))
               End Sub)
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub BackupCutInItsHeaderShowsMsg009AndKeepsTheTable()
        ' The file ends inside its header, after "n1" with no value.
        File.WriteAllText(Backup, "t,1" & vbCrLf & "d,x" & vbCrLf & "n1")
        Dim form = Ui.Main()
        Dim before As String = Nothing
        Ui.Run(Sub()
                   before = Table(form)
                   form.RbtPara2.Checked = True
                   form.Btn_Next.PerformClick()
                   Assert.Equal(before, Table(form))
               End Sub)
        Assert.Equal({R.msg009}, Ui.Messages)
    End Sub
End Class
