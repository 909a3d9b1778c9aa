' PLACEHOLDER: replaced by the [serial] work.
Public Class STDComm
    Public Port As String = "COM1"
    Public ComMsgCheck As Boolean
    Public EventsCheck As Boolean
    Public Sub PortOpen()
    End Sub
    Public Sub PortClose()
    End Sub
    Public Sub RecvBufClear()
    End Sub
    Public Sub SendBufClear()
    End Sub
    Public Function RWcomm(ByVal No As String, ByVal RW As String, ByVal d1 As String, ByVal d2 As String, ByVal d3 As String, ByVal d4 As String, ByVal d5 As String, ByVal retn As Integer) As String
        Return ""
    End Function
    Public Function RWcomm2(ByVal No As String, ByVal RW As String, ByVal d1 As String, ByVal d2 As String, ByVal d3 As String, ByVal d4 As String, ByVal d5 As String, ByVal d6 As String, ByVal retn As Integer) As String
        Return ""
    End Function
End Class
