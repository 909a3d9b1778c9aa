' Stand-in for the unit, the device on the far end of the serial line: opens the path given on its
' command line (for example the far end of a socat pty pair) and answers each frame up to its CR.
' A write (STX "W" nnn ",field"... ETX) is stored under its data number nnn and answered ACK; a read
' (STX "R" nnn ETX) is answered ACK with the stored ",field"..., or NAK when nothing is stored;
' anything else is answered NAK. Every answer ends with CR.
Module Unit
    Sub Main(ByVal args() As String)
        Dim stored As New Dictionary(Of String, String)
        Dim input As New System.IO.FileStream(args(0), System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
        Dim output As New System.IO.FileStream(args(0), System.IO.FileMode.Open, System.IO.FileAccess.Write, System.IO.FileShare.ReadWrite)
        Dim frame As String = ""
        Console.WriteLine("ready")
        Do
            Dim c As Char = Chr(input.ReadByte())
            If c = vbCr Then
                Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(Answer(frame, stored) & vbCr)
                output.Write(bytes, 0, bytes.Length)
                output.Flush()
                frame = ""
            Else
                frame &= c
            End If
        Loop
    End Sub

    Function Answer(ByVal frame As String, ByVal stored As Dictionary(Of String, String)) As String
        If Not frame Like Chr(2) & "[RW]###*" & Chr(3) Then Return Chr(&H15)
        Dim no As String = frame.Substring(2, 3)
        Dim fields As String = frame.Substring(5, frame.Length - 6)
        If frame(1) = "W" AndAlso fields.StartsWith(",") Then
            stored(no) = fields
            Return Chr(6)
        End If
        If frame(1) = "R" AndAlso fields = "" AndAlso stored.ContainsKey(no) Then Return Chr(6) & stored(no)
        Return Chr(&H15)
    End Function
End Module
