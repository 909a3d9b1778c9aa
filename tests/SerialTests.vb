Imports System.IO
Imports System.Threading
Imports H = GARVINOR.Hedar

''' <summary>
''' The serial line for the tests: COM1 is a socat pty pair with the unit's stand-in on its far
''' end, COM2 a pair with nothing on it, COM3 a path with no device.
''' </summary>
Public Class SerialLine
    Implements IDisposable
    ''' <summary>
    ''' Holds the socat links and the never-created "none"; the fresh name keeps runs apart, and
    ''' Dispose removes the folder with everything in it.
    ''' </summary>
    Private ReadOnly dir As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "garvinor-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly started As New List(Of Diagnostics.Process)

    Public Sub New()
        Directory.CreateDirectory(dir)
        ' The AxMSComm stub opens the path in COMn when it is set, so ports 1 to 3 go to the "a"
        ' ends of two pairs and to a path open cannot find.
        Environment.SetEnvironmentVariable("COM1", Pair("1"))
        Environment.SetEnvironmentVariable("COM2", Pair("2"))
        Environment.SetEnvironmentVariable("COM3", dir & "/none")
        Dim unit As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/Unit/bin/Release/net48/Unit.exe")
        ' Waiting for that line keeps the tests from sending before the unit listens on the "b"
        ' end of COM1; Unit.exe is found relative to the test binaries' folder.
        Start("mono", unit & " " & dir & "/1b").StandardOutput.ReadLine()    ' "ready" once it has the line open
    End Sub

    Private Function Pair(ByVal name As String) As String
        Dim a As String = dir & "/" & name & "a"
        Dim b As String = dir & "/" & name & "b"
        ' raw,echo=0 keeps each pty from echoing or translating bytes; the links a and b appear
        ' only once socat has both ends ready, hence the wait below.
        Start("socat", "pty,raw,echo=0,link=" & a & " pty,raw,echo=0,link=" & b)
        Do Until File.Exists(a) AndAlso File.Exists(b)
            Thread.Sleep(20)
        Loop
        Return a
    End Function

    Private Function Start(ByVal program As String, ByVal arguments As String) As Diagnostics.Process
        Dim info As New Diagnostics.ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        started.Insert(0, Diagnostics.Process.Start(info))      ' stopped in the reverse order
        Return started(0)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Newest first, so the unit is killed before the socat that carries its line.
        For Each p As Diagnostics.Process In started
            p.Kill()
            p.WaitForExit()
        Next
        Directory.Delete(dir, True)
    End Sub
End Class

''' <summary>
''' IClassFixture gives all tests in this class one SerialLine, made before the first test and
''' disposed after the last.
''' </summary>
<Collection("UI")>
Public Class SerialTests
    Implements IClassFixture(Of SerialLine)

    Public Sub New()
        Ui.Reset()
    End Sub

    ' Settings > Communication: chooses COMn and presses Check (posted, so that a message box it
    ' shows is answered); returns the result shown.
    Private Function Check(ByVal form As GARVINOR.MainDisp, ByVal n As Integer) As String
        Dim shown As String = Nothing
        Ui.OnDialog = Sub(dialog)
                          Dim com = CType(dialog, GARVINOR.SubDisp_Com)
                          com.BeginInvoke(New MethodInvoker(Sub()
                                                                ' Index n - 1 is COMn: the port test below picks
                                                                ' index 1 and finds "COM2" saved.
                                                                com.ComboBox1.SelectedIndex = n - 1
                                                                com.Cmd_Check.PerformClick()
                                                                shown = com.Lbl_Check.Text
                                                                com.Close()
                                                            End Sub))
                      End Sub
        Ui.Run(Sub() form.Menu_Comitem.PerformClick())
        Return shown
    End Function

    <Fact>
    Public Sub CheckWithTheUnitOnTheLineShowsOk()
        Dim form = Ui.Main()
        Assert.Equal("OK", Check(form, 1))
        ' A passing check is also saved as Port_Check and shows the port on the main form.
        Assert.Equal("OK", GetSetting(H.REGNAME1, H.REGNAME2, "Port_Check", ""))
        Ui.Run(Sub() Assert.Equal("COM1", form.Lbl_Port02.Text))
    End Sub

    <Fact>
    Public Sub CheckWithNothingOnTheLineShowsNgAndClearsThePortLabel()
        ' Port_Check starts as OK, so an NG read afterwards must have been written by this check.
        SaveSetting(H.REGNAME1, H.REGNAME2, "Port_Check", "OK")
        Dim form = Ui.Main()
        Assert.Equal("NG", Check(form, 2))
        Assert.Equal("NG", GetSetting(H.REGNAME1, H.REGNAME2, "Port_Check", ""))
        Ui.Run(Sub() Assert.Equal("", form.Lbl_Port02.Text))
    End Sub

    <Fact>
    Public Sub CheckOnAPortThatCannotBeOpenedSaysSoAndShowsNg()
        Dim form = Ui.Main()
        ' COM3 leads to no file, so the stub's open throws and STDComm.PortOpen sets CommState 1;
        ' only the count of messages is checked.
        Assert.Equal("NG", Check(form, 3))
        Assert.Equal(1, H.CommState)
        Assert.Equal(1, Ui.Messages.Count)
    End Sub

    <Fact>
    Public Sub ChoosingCom2SavesItAndANewSTDCommStartsFromIt()
        SaveSetting(H.REGNAME1, H.REGNAME2, "Port", "COM1")
        Dim form = Ui.Main()
        Ui.OnDialog = Sub(dialog)
                          CType(dialog, GARVINOR.SubDisp_Com).ComboBox1.SelectedIndex = 1
                          CType(dialog, GARVINOR.SubDisp_Com).Button1.PerformClick()
                      End Sub
        Ui.Run(Sub() form.Menu_Comitem.PerformClick())
        Assert.Equal("COM2", GetSetting(H.REGNAME1, H.REGNAME2, "Port", ""))
        ' Port is read from the settings when an STDComm is made, so a new one sees the saved
        ' COM2.
        Assert.Equal("COM2", New GARVINOR.STDComm().Port)
    End Sub

    <Fact>
    Public Sub ARowWrittenWithSendcomm2ComesBackFromARead()
        Dim form = Ui.Main()
        Ui.Run(Sub()
                   H.Comm.Port = "COM1"
                   H.Comm.PortOpen()
                   H.DataRW = "W"
                   Assert.Equal(Chr(H.ACK) & Chr(H.CR), form.Sendcomm2("012", "1", "2", "3", "4", "5", "6", 3))
                   H.DataRW = "R"
                   Assert.Equal(Chr(H.ACK) & ",1,2,3,4,5,6" & Chr(H.CR), form.Sendcomm2("012", "", "", "", "", "", "", 3))
                   ' Send_Data keeps the last frame sent: the read carries no fields, and its six
                   ' empty strings are dropped.
                   Assert.Equal(Chr(H.STX) & "R012" & Chr(H.ETX) & Chr(H.CR), H.Send_Data)
                   H.Comm.PortClose()
               End Sub)
    End Sub
End Class
