Imports System.IO
Imports R = GARVINOR.My.Resources.Resources

<Collection("UI")>
Public Class StartTests
    Public Sub New()
        Ui.Reset()
    End Sub

    <Fact>
    Public Sub StartShowsFirstPageWithResourceTextsAndMakesSetdata()
        ' With Port_Check saved as OK, the saved port, COM3, is shown in Lbl_Port02 on start.
        SaveSetting(GARVINOR.Hedar.REGNAME1, GARVINOR.Hedar.REGNAME2, "Port_Check", "OK")
        SaveSetting(GARVINOR.Hedar.REGNAME1, GARVINOR.Hedar.REGNAME2, "Port", "COM3")
        Dim form = Ui.Main()
        Ui.Run(Sub()
                   ' The title, button and first tab texts all come from the resources.
                   Assert.Equal(R.msg048, form.Text)
                   Assert.Equal(R.btnmsg002, form.Btn_Next.Text)
                   ' The form starts with one page; by the time Next reaches index 2 there are
                   ' three.
                   Assert.Equal(1, form.TabControl1.TabPages.Count)
                   Assert.Equal(R.ResourceManager.GetString("tabmsg001"), form.TabControl1.TabPages(0).Text)
                   Assert.Equal("COM3", form.Lbl_Port02.Text)
               End Sub)
        ' Start leaves a Setdata folder beside the program.
        Assert.True(Directory.Exists(System.IO.Path.Combine(GARVINOR.My.MyProject.Application.Info.DirectoryPath, "Setdata")))
    End Sub

    <Fact>
    Public Sub NextAndBackWalkThePagesAndEmptySystemNumberIsRefused()
        Dim form = Ui.Main()
        Ui.Run(Sub()
                   ' RbtPara1 takes the path through pages 1 and 2, and the system-number page is
                   ' index 2.
                   form.RbtPara1.Checked = True
                   form.Btn_Next.PerformClick()
                   Assert.Equal(1, form.TabControl1.SelectedIndex)
                   form.Btn_Back.PerformClick()
                   Assert.Equal(0, form.TabControl1.SelectedIndex)
                   form.Btn_Next.PerformClick()
                   form.Btn_Next.PerformClick()
                   Assert.Equal(2, form.TabControl1.SelectedIndex)
                   ' An empty first number is refused with msg107 alone, and the page stays at 2.
                   form.TxtSysNo1.Text = ""
                   form.TxtSysNo2.Text = "5"
                   form.Btn_Next.PerformClick()
                   Assert.Equal(2, form.TabControl1.SelectedIndex)
                   Assert.Equal(3, form.TabControl1.TabPages.Count)
               End Sub)
        Assert.Equal({R.msg107}, Ui.Messages)
    End Sub

    <Fact>
    Public Sub SystemNumbersOutOfRuleAreRefused()
        Dim form = Ui.Main()
        ' Each case is a first number, a second number and the message it must raise; every case
        ' is refused on page 2, and the messages must come in this order, one per case.
        Dim cases = {({"10", "", R.msg108}), ({"10", "10", R.msg118}), ({"10", "12", R.msg116}), ({"1000", "600", R.msg117})}
        Ui.Run(Sub()
                   form.RbtPara1.Checked = True
                   form.Btn_Next.PerformClick()
                   form.Btn_Next.PerformClick()
                   For Each c In cases
                       form.TxtSysNo1.Text = c(0)
                       form.TxtSysNo2.Text = c(1)
                       form.Btn_Next.PerformClick()
                       Assert.Equal(2, form.TabControl1.SelectedIndex)
                   Next
               End Sub)
        Assert.Equal(cases.Select(Function(c) c(2)), Ui.Messages)
    End Sub

    <Fact>
    Public Sub RbtComm4ChoosesSystemFour()
        Dim form = Ui.Main()
        Ui.Run(Sub()
                   ' System 4 is ComType 3; its label texts become csvmsg013 and the fourth number
                   ' box is turned off.
                   form.RbtComm4.Checked = True
                   Assert.Equal(3, GARVINOR.Hedar.ComType)
                   Assert.Equal(R.csvmsg013, form.TxtSysNo5.Text)
                   Assert.Equal(R.csvmsg013, form.Label2.Text)
                   Assert.StartsWith(R.csvmsg013 & vbCrLf & vbCrLf & R.msg106, form.Lbl_Sheet.Text)
                   Assert.False(form.TxtSysNo4.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub RbtComm5AfterSystemOneShowsSystemFiveTexts()
        Dim form = Ui.Main()
        Ui.Run(Sub()
                   ' System 1 is chosen first, yet the texts must end as system 5's, with no
                   ' msg075 left in Lbl_Sheet2.
                   form.RbtComm1.Checked = True
                   form.RbtComm5.Checked = True
                   Assert.Equal(4, GARVINOR.Hedar.ComType)
                   Assert.StartsWith(R.csvmsg030 & vbCrLf & vbCrLf & R.msg106, form.Lbl_Sheet.Text)
                   Assert.DoesNotContain(R.msg075, form.Lbl_Sheet2.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub PlcRowsAndModbusChoiceShapeTheTable()
        Dim form = Ui.Main()
        Ui.Run(Sub()
                   Ui.ToSystemNumbers(form, 1)
                   form.TxtSysNo1.Text = "10"
                   form.TxtSysNo2.Text = "100"
                   ' Rdb_2 sets Modbus_flg to "1"; Chk_PLC with 5 in TextBox1 gives five rows
                   ' numbered from the second system number, 100 to 104, and a Max_Count one less
                   ' than the count, 4.
                   form.Rdb_2.Checked = True
                   form.Chk_PLC.Checked = True
                   form.TextBox1.Text = "5"
                   form.Btn_Next.PerformClick()
                   Assert.Equal(3, form.TabControl1.SelectedIndex)
                   Assert.Equal("1", GARVINOR.Hedar.Modbus_flg)
                   Assert.Equal(4, GARVINOR.Hedar.Max_Count)
                   Assert.Equal(5, form.DataGridView1.Rows.Count)
                   Assert.Equal("104", form.DataGridView1.Rows(4).Cells(0).Value)
                   ' A count past a Short's range is cut to 500 like any count over 500.
                   form.Btn_Back.PerformClick()
                   ' So 40000 gives 500 rows, a Max_Count of 499, and msg018, the only message in
                   ' this test.
                   form.TextBox1.Text = "40000"
                   form.Btn_Next.PerformClick()
                   Assert.Equal("500", form.TextBox1.Text)
                   Assert.Equal(499, GARVINOR.Hedar.Max_Count)
                   Assert.Equal(500, form.DataGridView1.Rows.Count)
               End Sub)
        Assert.Equal({R.msg018}, Ui.Messages)
    End Sub

    <Fact>
    Public Sub VersionShowsTheProgramVersion()
        Dim shown As String = Nothing
        Dim form = Ui.Main()
        Ui.OnDialog = Sub(dialog)
                          ' The About dialog's Label5 must equal the main assembly's version
                          ' string, read from the assembly itself.
                          shown = CType(dialog, GARVINOR.SubDisp_About).Label5.Text
                          dialog.Close()
                      End Sub
        Ui.Run(Sub() form.Menu_Version.PerformClick())
        Assert.Equal(GetType(GARVINOR.MainDisp).Assembly.GetName().Version.ToString(), shown)
    End Sub
End Class
