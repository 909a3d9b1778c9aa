''' <summary>
''' Talks to the unit over FrmComm.AxMSComm1: opens and closes the port named by Port ("COMn") and
''' exchanges one frame and its reply at a time.
''' </summary>
Public Class STDComm
    Public Port As String = GetSetting(REGNAME1, REGNAME2, "Port", "COM1")     ' 通信ポート
    Public ComMsgCheck As Boolean       ' オープン失敗をメッセージで知らせる
    Public EventsCheck As Boolean       ' 応答待ち (応答のCRを受けるとFalse)

    Public Sub PortOpen()
        Try
            ' Port's number is read from its fourth character on, so "COM6" gives CommPort 6 and
            ' "COM12" gives 12; an open that fails sends control to the Catch.
            FrmComm.AxMSComm1.CommPort = Val(Mid(Port, 4))
            FrmComm.AxMSComm1.PortOpen = True
            ' Comopenflg and CommState change only after the open succeeds; on failure CommState
            ' becomes 1 and Comopenflg keeps its earlier value.
            Comopenflg = True
            CommState = 0
        Catch ex As Exception
            CommState = 1                                   ' PORT不正
            If ComMsgCheck Then MsgBox(Port & ": " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Sub PortClose()
        FrmComm.AxMSComm1.PortOpen = False
        Comopenflg = False
    End Sub

    Public Sub RecvBufClear()
        FrmComm.AxMSComm1.InBufferCount = 0
    End Sub

    Public Sub SendBufClear()
        FrmComm.AxMSComm1.OutBufferCount = 0
    End Sub

    Public Function RWcomm(ByVal No As String, ByVal RW As String, ByVal d1 As String, ByVal d2 As String, ByVal d3 As String, ByVal d4 As String, ByVal d5 As String, ByVal retn As Integer) As String
        Dim fields As String = ""
        ' Only a write carries fields: ("012", "W", "1" to "5") sends STX W012,1,2,3,4,5 ETX CR,
        ' while any other RW sends STX, RW, No, ETX and CR alone.
        If RW = "W" Then fields = "," & d1 & "," & d2 & "," & d3 & "," & d4 & "," & d5
        Return Exchange(Chr(STX) & RW & No & fields & Chr(ETX) & Chr(CR), retn)
    End Function

    Public Function RWcomm2(ByVal No As String, ByVal RW As String, ByVal d1 As String, ByVal d2 As String, ByVal d3 As String, ByVal d4 As String, ByVal d5 As String, ByVal d6 As String, ByVal retn As Integer) As String
        Dim fields As String = ""
        If RW = "W" Then fields = "," & d1 & "," & d2 & "," & d3 & "," & d4 & "," & d5 & "," & d6
        Return Exchange(Chr(STX) & RW & No & fields & Chr(ETX) & Chr(CR), retn)
    End Function

    ' Sends the frame and waits up to 500 ms for the reply's CR, retn times; returns the reply or "".
    Private Function Exchange(ByVal frame As String, ByVal retn As Integer) As String
        Dim i As Integer
        Dim start As Integer
        Send_Data = frame
        For i = 1 To retn
            ' Cleared on every attempt, so a partial reply from a timed-out pass is dropped and
            ' the whole frame is sent again.
            Recive_Data = ""
            FrmComm.AxMSComm1.Output = frame
            start = Environment.TickCount
            ' EventsCheck must be True on entry. If it is False, the loop is skipped and the first
            ' pass returns the still empty reply at once. A reply leaves it False for the next
            ' call.
            Do While EventsCheck And Environment.TickCount - start < 500
                If FrmComm.AxMSComm1.InBufferCount > 0 Then
                    Recive_Data = Recive_Data & FrmComm.AxMSComm1.Input
                    If InStr(Recive_Data, Chr(CR)) > 0 Then EventsCheck = False
                Else
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(10)
                End If
            Loop
            If Not EventsCheck Then Return Recive_Data
        Next i
        Return ""
    End Function
End Class
