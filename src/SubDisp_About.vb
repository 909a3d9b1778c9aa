Public Class SubDisp_About

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub SubDisp_About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.msg063                                                                                        '見出し
        Label1.Text = My.Resources.msg064                                                                                    'コメント
        Label2.Text = "Copyright(C)2011 TALVILIO LORBEVIO CO., LTD."
        Label3.Text = "All rights reserved."
        Label4.Text = "Version"
        ' Read from the assembly's metadata at run time, so the shown version follows the build
        ' without editing this form.
        Label5.Text = My.Application.Info.Version.ToString
    End Sub
End Class
