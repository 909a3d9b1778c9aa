' STAND-IN for Microsoft.VisualBasic.FileSystem.ChDrive, which throws in Mono's VB runtime for a
' path without a drive letter. The program's unqualified ChDrive calls reach this module first
' (it lies in the program's namespace): a path with a drive letter still changes the drive, a
' path without one changes nothing.
Module ChDriveStandIn
    Public Sub ChDrive(ByVal Drive As String)
        If Drive Like "[A-Za-z]:*" Then Microsoft.VisualBasic.FileSystem.ChDrive(Drive)
    End Sub
End Module
