''' <summary>
''' Declares the FrmComm form class; its body here defines no members.
''' </summary>
Public Class FrmComm

End Class
