Imports H = GARVINOR.Hedar
Imports R = GARVINOR.My.Resources.Resources

<Collection("UI")>
Public Class UnitTests
    Implements IClassFixture(Of SerialLine)

    ''' <summary>
    ''' Runs before each test, so every test starts with a fresh main window and empty Messages.
    ''' </summary>
    Public Sub New()
        Ui.Reset()
    End Sub

    ' A new table of two rows for system 2 (ASimate), walked to the write page, COM1 the unit.
    Private Function TableOnWritePage() As GARVINOR.MainDisp
        Dim form = Ui.Main()
        Ui.Run(Sub()
                   H.Comm.Port = "COM1"
                   Ui.ToSystemNumbers(form, 2)
                   form.TxtSysNo1.Text = "10"
                   form.TxtSysNo2.Text = "20"
                   ' Two rows are asked for, which are the rows 0 and 1 filled below.
                   form.TextBox1.Text = "2"
                   form.Btn_Next.PerformClick()
                   For i = 0 To 1
                       For c = 1 To 5
                           ' Column 1 gets "RW" and every other cell gets column-row, such as
                           ' "3-1", so each cell is distinct and a mismatch on read-back shows.
                           form.DataGridView1.Rows(i).Cells(c).Value = If(c = 1, "RW", c & "-" & i)
                       Next
                   Next
                   form.Btn_Next.PerformClick()
               End Sub)
        Return form
    End Function

    Private Function Rows(ByVal form As GARVINOR.MainDisp) As String()
        ' Takes the first two rows and six cells; callers run it inside Ui.Run.
        Return form.DataGridView1.Rows.Cast(Of DataGridViewRow).Take(2).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Take(6).Select(Function(c) c.Value))).ToArray()
    End Function

    <Fact>
    Public Sub ATableWrittenToTheUnitIsReadBackAfterAFreshStart()
        Dim form = TableOnWritePage()
        Dim written As String() = Nothing
        Ui.Run(Sub()
                   form.BtnWrite.PerformClick()
                   written = Rows(form)
               End Sub)
        Assert.Empty(Ui.Messages)
        Ui.Reset()
        ' The Hedar arrays are module state that outlives the window, so they are emptied to make
        ' the rows below come from the read and not from memory.
        For Each a As String() In {H.SetClm1Para, H.SetClm2Para, H.SetClm3Para, H.SetClm4Para, H.SetClm45Para, H.SetClm5Para}
            Array.Clear(a, 0, a.Length)
        Next
        form = Ui.Main()
        Ui.Run(Sub()
                   form.RbtPara3.Checked = True
                   form.BtnRead.PerformClick()
                   Assert.Equal({"10", "20"}, {form.TxtSysNo1.Text, form.TxtSysNo2.Text})
                   Assert.Equal(1, H.ComType)
                   ' Two rows give a Max_Count of 1, one less than the row count.
                   Assert.Equal(1, H.Max_Count)
                   Assert.Equal(written, Rows(form))
                   Assert.False(H.Read_flg)
               End Sub)
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub CancelStopsTheWriteAfterTheCurrentRow()
        Dim form = TableOnWritePage()
        Ui.Run(Sub()
                   ' Cancel is pressed as soon as the label shows the frame for row 1, so the
                   ' write ends with the wait bar at 1 and no message.
                   AddHandler form.LblWrite2.TextChanged, Sub() If form.LblWrite2.Text.StartsWith("STXW001") Then form.BtnCancel.PerformClick()
                   form.BtnWrite.PerformClick()
                   Assert.StartsWith("STXW001", form.LblWrite2.Text)
                   Assert.Equal(1, form.WaitBar.Value)
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub ANakToAWriteStopsItWithItsMessage()
        Dim form = TableOnWritePage()
        Ui.Run(Sub()
                   form.DataGridView1.Rows(0).Cells(2).Value = "2" & vbCr & "0"     ' a frame the unit cannot read
                   form.BtnWrite.PerformClick()
                   Assert.StartsWith("NAKCR", form.LblRead2.Text)
               End Sub)
        ' The NAK ends the write with errmsg004 as the only message.
        Assert.Equal({R.errmsg004}, Ui.Messages)
    End Sub
End Class
