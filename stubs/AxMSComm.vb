' Stand-in for Microsoft's MSComm ActiveX control (AxMSCommLib.AxMSComm) that FrmComm hosts, with
' only the members FrmComm's designer and STDComm use. CommPort n opens the path in the environment
' variable COMn, else /dev/ttyS(n-1), through the C library: Mono's System.IO.Ports.SerialPort
' cannot open a pty on Linux 5.13 or later (its Open sets DTR, which a pty refuses with ENOTTY).
Imports System.Runtime.InteropServices

Namespace Global.AxMSCommLib
    Public Class AxMSComm
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize
        Private fd As Integer = -1
        Private Shared ReadOnly latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)
        Public Property OcxState As System.Windows.Forms.AxHost.State
        Public Property CommPort As Short

        Public Property PortOpen As Boolean
            Get
                Return fd >= 0
            End Get
            Set(ByVal value As Boolean)
                ' Opens with no line settings and no check for a port already open; MSComm applies
                ' its Settings (9600,n,8,1 by default) and raises an error when the port is
                ' already open.
                If value Then
                    Dim device As String = If(Environment.GetEnvironmentVariable("COM" & CommPort), "/dev/ttyS" & (CommPort - 1))
                    fd = open(device, &H902)                        ' O_RDWR | O_NOCTTY | O_NONBLOCK
                    If fd < 0 Then Throw New System.IO.IOException(device & " cannot be opened.")
                Else
                    close(fd)
                    fd = -1
                End If
            End Set
        End Property

        ' Setting 0 clears the buffer, as on MSComm.
        Public Property InBufferCount As Short
            Get
                Dim n As Integer
                ioctl(fd, New IntPtr(&H541B), n)                    ' FIONREAD
                Return n
            End Get
            Set(ByVal value As Short)
                tcflush(fd, 0)                                      ' TCIFLUSH
            End Set
        End Property

        Public WriteOnly Property OutBufferCount As Short
            Set(ByVal value As Short)
                tcflush(fd, 1)                                      ' TCOFLUSH
            End Set
        End Property

        Public WriteOnly Property Output As Object
            Set(ByVal value As Object)
                Dim bytes() As Byte = latin1.GetBytes(CStr(value))
                write(fd, bytes, New IntPtr(bytes.Length))
            End Set
        End Property

        Public ReadOnly Property Input As Object
            Get
                ' Reads every waiting byte; MSComm's Input returns at most InputLen characters,
                ' and all of them only when InputLen is 0.
                Dim bytes(InBufferCount - 1) As Byte
                Dim n As Integer = read(fd, bytes, New IntPtr(bytes.Length)).ToInt32()
                Return latin1.GetString(bytes, 0, Math.Max(n, 0))
            End Get
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        <DllImport("libc")> Private Shared Function open(ByVal path As String, ByVal flags As Integer) As Integer
        End Function
        <DllImport("libc")> Private Shared Function close(ByVal fd As Integer) As Integer
        End Function
        <DllImport("libc")> Private Shared Function read(ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
        End Function
        <DllImport("libc")> Private Shared Function write(ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
        End Function
        <DllImport("libc")> Private Shared Function ioctl(ByVal fd As Integer, ByVal request As IntPtr, ByRef n As Integer) As Integer
        End Function
        <DllImport("libc")> Private Shared Function tcflush(ByVal fd As Integer, ByVal queue As Integer) As Integer
        End Function
    End Class
End Namespace
