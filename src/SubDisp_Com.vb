''' <summary>
''' A settings dialog for choosing the serial port from COM1 to COM8, testing it with a read
''' command, and storing both the port and the test result in the registry. All state is shared
''' through Hedar: Port, Port_Check, the Comm object and its open flag. Load fills the list and
''' selects the saved port. Changing the selection closes any open port and saves the new one.
''' Cmd_Check opens the port, sends, records OK or NG and closes it again. Button1 saves both
''' values, updates the main screen and closes the form.
''' </summary>
Public Class SubDisp_Com
    Private Sub SubDisp_Com_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.commsg017                                                                                    '見出し
        Me.GroupBox1.Text = My.Resources.commsg010                                                                          'コメント
        Me.Button2.Text = My.Resources.btnmsg001                                                                            '閉じる
        Me.Cmd_Check.Text = My.Resources.btnmsg009                                                                          '確認
        'レジストリより取得
        Hedar.Port_Check = GetSetting(REGNAME1, REGNAME2, "Port_Check", "")                                     'COM Port Check取得
        Select Case Hedar.Port_Check
            Case "OK"
                Lbl_Check.Text = "OK"
            Case "NG"
                Lbl_Check.Text = "NG"
            Case Else
                Lbl_Check.Text = ""
        End Select


        Dim i As Short
        ' Item index is i - 1, so index 0 is COM1 and index 7 is COM8.
        For i = 1 To 8
            ComboBox1.Items.Add("COM" & Format(i, ""))
        Next i
        Dim wk As String
        Hedar.Port = Hedar.Comm.Port
        ' This takes the digits after "COM". For example, "COM3" has length 4, giving "3", and
        ' "COM12" has length 5, giving "12".
        Select Case Hedar.Port.Length
            Case 4
                wk = Mid(Hedar.Port, 4, 1)
            Case 5
                wk = Mid(Hedar.Port, 4, 2)
            Case Else
                wk = Mid(Hedar.Port, 4, 3)
        End Select
        ' The string wk minus 1 gives the index, so "3" becomes 2, which is COM3. Setting the
        ' index raises ComboBox1_SelectedIndexChanged. Because the port is unchanged there, the
        ' check result is kept.
        ComboBox1.SelectedIndex = Val(wk - 1)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The port is closed before Comm.Port is reassigned.
        If Hedar.Comopenflg = True Then
            Hedar.Comopenflg = False
            Hedar.Comm.PortClose()
        End If
        Hedar.Port = CStr(ComboBox1.SelectedItem)
        Hedar.Comm.Port = Hedar.Port                                                                                        '通信ポート
        SaveSetting(REGNAME1, REGNAME2, "Port", Hedar.Port)                                                     'レジストリに保存
        ' Port_Check is saved as currently held, from the last check of this port or from the
        ' registry at load.
        SaveSetting(REGNAME1, REGNAME2, "Port_Check", Hedar.Port_Check)                                         'レジストリに保存
        MainDisp.Lbl_Port02.Text = Hedar.Port
        Hedar.Comm.ComMsgCheck = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub SubDisp_Com_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub Cmd_Check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_Check.Click
        '通信ポートの確認コマンドを送信する
        '送信前にポートをオープンする
        Hedar.Comm.PortOpen()
        '通信コマンド
        Hedar.DataRW = "R"                                                                                                  '読み込み
        ' A read of data number "000" is the probe command.
        Hedar.DataNo = "000"                                                                                                '02:22の時はON情報の区分(3桁)

        Dim Rdata As String
        ' The last argument is 3. The reply's first character decides the result.
        Rdata = MainDisp.Sendcomm("", "", "", "", "", 3)                                                                    '通信を行う

        ' An empty reply gives an empty string here, so the result is NG.
        Dim str As String = Microsoft.VisualBasic.Left(Rdata, 1)
        If str = Chr(ACK) Then                                                                                              'ＯＫ
            Lbl_Check.Text = "OK"
            MainDisp.Lbl_Port02.Text = Hedar.Port
        ElseIf str = Chr(NAK) Then                                                                                          '異常終了
            ' NAK is also a reply, so it marks the port OK just as ACK does.
            Lbl_Check.Text = "OK"
            MainDisp.Lbl_Port02.Text = Hedar.Port
        Else                                                                                                                'なし
            Lbl_Check.Text = "NG"
            ' With no reply, the main screen's port label is cleared.
            MainDisp.Lbl_Port02.Text = Nothing
        End If
        '編集内容をレジストリに書き込み
        Hedar.Port_Check = Lbl_Check.Text
        ' The saved result is the label text, either "OK" or "NG".
        SaveSetting(REGNAME1, REGNAME2, "Port_Check", Hedar.Port_Check)                                         'レジストリにwrite
        '通信ポートをクローズする
        Hedar.Comm.PortClose()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Hedar.Comopenflg = True Then
            Hedar.Comopenflg = False
            Hedar.Comm.PortClose()
        End If
        ' Another port has not been checked yet.
        If Hedar.Port <> CStr(ComboBox1.SelectedItem) Then
            ' Clearing the result means a new port is only marked OK after its own check.
            Hedar.Port_Check = ""
            Lbl_Check.Text = ""
        End If
        Hedar.Port = CStr(ComboBox1.SelectedItem)
        Hedar.Comm.Port = Hedar.Port                                                                                        '通信ポート
        ' Every selection, including the one made during load, saves the port at once.
        SaveSetting(REGNAME1, REGNAME2, "Port", Hedar.Port)                                                     'レジストリに保存
        Hedar.Comm.ComMsgCheck = True
    End Sub
End Class
