' Two jobs are handled in this part of the main form. The first is choosing one of five
' communication types through linked radio buttons, which also resets the labels and the fixed
' system text. The second is sending or fetching the system data and the grid rows to or from the
' unit over Comm. A transfer begins with RW_Start, which opens the port and sets number "000", and
' then Sendcomm does the first exchange. After that, each loop pass calls RW_Disp, which shows the
' frames, pumps messages so the cancel buttons can set Cancelflg, and checks for ACK, before
' Sendcomm2 sends the next data number. Max_Count, ComType, Cancelflg and the SetClm*Para arrays
' are state shared with the rest of the form.
Imports System.ComponentModel

Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All five buttons share this handler, and it picks a branch by sender without testing
    ''' Checked. When the selection moves, the button being cleared raises the event too, so its
    ''' branch also runs. Selprotcol holds 0 to 4 in button order, and ComType holds the matching
    ''' Hedar.TYPE member.
    ''' </summary>
    Private Sub RbtComm1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtComm1.CheckedChanged, RbtComm2.CheckedChanged, RbtComm3.CheckedChanged, RbtComm4.CheckedChanged, RbtComm5.CheckedChanged

        ' Changing the communication type always drops a pending data-clear state.
        If Data_Clearflg = True Then              'データ削除開始時
            Data_Clearflg = False                 'データ削除開始フラグＯＦＦ
        End If

        If sender Is RbtComm1 Then

            Selprotcol = 0
            If ComType <> Hedar.TYPE.AB Then
                ComType = Hedar.TYPE.AB                           'システム１指定時
                If StartPara = 0 Then
                    StartPara = 0
                End If
            End If

            LblSysNo1.Text = My.Resources.Resources.msg049
            LblSysNo2.Text = My.Resources.Resources.msg050
            LblSysNo3.Text = My.Resources.Resources.commsg015
            LblSysNo4.Text = My.Resources.Resources.msg052
            LblSysNo5.Text = My.Resources.Resources.msg059
            TxtSysNo5.Text = My.Resources.Resources.csvmsg010

            ' TxtSysNo5 is disabled a few lines below, so System_data5 and Label2 can only take
            ' the resource text that the chosen branch puts there.
            System_data5 = TxtSysNo5.Text
            Label2.Text = TxtSysNo5.Text    '2013/05/28

            Me.TxtSysNo1.Enabled = True
            Me.TxtSysNo2.Enabled = True
            Me.TxtSysNo4.Enabled = False
            Me.TxtSysNo5.Enabled = False
            ' Chk_PLC and TextBox1 are shown for the first three types and hidden in the RbtComm4
            ' and RbtComm5 branches.
            Me.Chk_PLC.Visible = True
            Me.TextBox1.Visible = True

            ' The first line of the sheet note is the same type-specific resource placed in
            ' TxtSysNo5, followed by that type's own lines.
            Me.Lbl_Sheet.Text = My.Resources.csvmsg010 & vbCrLf & vbCrLf & My.Resources.msg101 & vbCrLf & My.Resources.msg102
            Me.Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & My.Resources.msg075 & vbCrLf & My.Resources.msg114 & vbCrLf & vbCrLf & My.Resources.commsg015 & vbCrLf & My.Resources.msg115


        ElseIf sender Is RbtComm2 Then

            Selprotcol = 1
            If ComType <> Hedar.TYPE.ASimate Then
                ComType = Hedar.TYPE.ASimate                           'システム２指定時
                If StartPara = 0 Then
                    StartPara = 0
                End If
            End If

            LblSysNo1.Text = My.Resources.Resources.msg049
            LblSysNo2.Text = My.Resources.Resources.msg050
            LblSysNo3.Text = My.Resources.Resources.commsg015
            LblSysNo4.Text = My.Resources.Resources.msg052
            LblSysNo5.Text = My.Resources.Resources.msg059
            TxtSysNo5.Text = My.Resources.Resources.csvmsg011

            System_data5 = TxtSysNo5.Text
            Label2.Text = TxtSysNo5.Text    '2013/05/28

            Me.TxtSysNo1.Enabled = True
            Me.TxtSysNo2.Enabled = True
            Me.TxtSysNo4.Enabled = False
            Me.TxtSysNo5.Enabled = False
            Me.Chk_PLC.Visible = True
            Me.TextBox1.Visible = True

            Me.Lbl_Sheet.Text = My.Resources.csvmsg011 & vbCrLf & vbCrLf & My.Resources.msg103 & vbCrLf & My.Resources.msg101 & vbCrLf & My.Resources.msg104
            Me.Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & My.Resources.msg075 & vbCrLf & My.Resources.msg114 & vbCrLf & vbCrLf & My.Resources.commsg015 & vbCrLf & My.Resources.msg115

        ElseIf sender Is RbtComm3 Then

            Selprotcol = 2
            If ComType <> Hedar.TYPE.AnyWire Then
                ComType = Hedar.TYPE.AnyWire                           'システム３指定時
                If StartPara = 0 Then
                    StartPara = 0
                End If
            End If

            LblSysNo1.Text = My.Resources.Resources.msg049
            LblSysNo2.Text = My.Resources.Resources.msg050
            LblSysNo3.Text = My.Resources.Resources.commsg015
            LblSysNo4.Text = My.Resources.Resources.msg052
            LblSysNo5.Text = My.Resources.Resources.msg059
            TxtSysNo5.Text = My.Resources.Resources.csvmsg012

            System_data5 = TxtSysNo5.Text
            Label2.Text = TxtSysNo5.Text    '2013/05/28

            Me.TxtSysNo1.Enabled = True
            Me.TxtSysNo2.Enabled = True
            Me.TxtSysNo4.Enabled = False
            Me.TxtSysNo5.Enabled = False
            Me.Chk_PLC.Visible = True
            Me.TextBox1.Visible = True

            Me.Lbl_Sheet.Text = My.Resources.csvmsg012 & vbCrLf & vbCrLf & My.Resources.msg101 & vbCrLf & My.Resources.msg105
            Me.Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & My.Resources.msg075 & vbCrLf & My.Resources.msg114 & vbCrLf & vbCrLf & My.Resources.commsg015 & vbCrLf & My.Resources.msg115

        ElseIf sender Is RbtComm4 Then

            Selprotcol = 3
            If ComType <> Hedar.TYPE.SE Then
                ComType = Hedar.TYPE.SE                           'システム４指定時
                If StartPara = 0 Then
                    StartPara = 0
                End If
            End If

            LblSysNo1.Text = My.Resources.Resources.msg049
            LblSysNo2.Text = My.Resources.Resources.msg050
            LblSysNo3.Text = My.Resources.Resources.commsg015
            LblSysNo4.Text = My.Resources.Resources.msg052
            LblSysNo5.Text = My.Resources.Resources.msg059
            TxtSysNo5.Text = My.Resources.Resources.csvmsg013

            System_data5 = TxtSysNo5.Text
            Label2.Text = TxtSysNo5.Text    '2013/05/28

            Me.TxtSysNo1.Enabled = True
            Me.TxtSysNo2.Enabled = True
            Me.TxtSysNo4.Enabled = False
            Me.TxtSysNo5.Enabled = False
            Me.Chk_PLC.Visible = False
            Me.TextBox1.Visible = False

            Me.Lbl_Sheet.Text = My.Resources.csvmsg013 & vbCrLf & vbCrLf & My.Resources.msg106 & vbCrLf & My.Resources.msg101 & vbCrLf & My.Resources.msg102
            ' For this type and the next, the msg075/msg114 block is left out of the second sheet
            ' note.
            Me.Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & My.Resources.commsg015 & vbCrLf & My.Resources.msg115

        Else

            ' The Else branch is reached only for RbtComm5, since every other sender is tested
            ' above.
            Selprotcol = 4                            'システム５指定時
            If ComType <> Hedar.TYPE.Contal Then
                ComType = Hedar.TYPE.Contal                           'システム５指定時
                If StartPara = 0 Then
                    StartPara = 0
                End If
            End If

            LblSysNo1.Text = My.Resources.Resources.msg049
            LblSysNo2.Text = My.Resources.Resources.msg050
            LblSysNo3.Text = My.Resources.Resources.commsg015
            LblSysNo4.Text = My.Resources.Resources.msg052
            LblSysNo5.Text = My.Resources.Resources.msg059
            TxtSysNo5.Text = My.Resources.Resources.csvmsg030

            System_data5 = TxtSysNo5.Text
            Label2.Text = TxtSysNo5.Text    '2013/05/28

            Me.TxtSysNo1.Enabled = True
            Me.TxtSysNo2.Enabled = True
            Me.TxtSysNo4.Enabled = False
            Me.TxtSysNo5.Enabled = False
            Me.Chk_PLC.Visible = False
            Me.TextBox1.Visible = False

            Me.Lbl_Sheet.Text = My.Resources.csvmsg030 & vbCrLf & vbCrLf & My.Resources.msg106 & vbCrLf & My.Resources.msg101 & vbCrLf & My.Resources.msg102
            Me.Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & My.Resources.commsg015 & vbCrLf & My.Resources.msg115

        End If

    End Sub

    ''' <summary>
    ''' Writes the system data as data number "000" and rows 0 to Max_Count as "001" on (grid
    ''' columns 0 to 5) to the unit. It stops on BtnCancel after the current row, or with a message
    ''' when a reply is not ACK.
    ''' </summary>
    Private Sub BtnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWrite.Click
        Dim Rdata As String
        Dim i As Integer

        ' RW_Start must run before Sendcomm, because it opens the port and sets DataNo to "000"
        ' for this first frame.
        RW_Start("W")
        ' Format with an empty pattern sends ComType as a plain number string. These are the same
        ' values that BtnRead later reads back from fields 1 to 5.
        Rdata = Sendcomm(TxtSysNo1.Text, TxtSysNo2.Text, Modbus_flg, TxtSysNo4.Text, Format(ComType, ""), 3)
        i = 0
        ' VB's And does not short-circuit, so RW_Disp still runs, and shows the last frames, on
        ' the pass where i has passed Max_Count. With Max_Count = 2, rows 0, 1 and 2 go out as
        ' "001", "002" and "003", and then the loop ends. If the reply to "000" is not ACK, no row
        ' is sent.
        Do While RW_Disp(Rdata) And i <= Max_Count
            With DataGridView1.Rows(i)
                ' Grid row i is sent as data number i + 1, with cells 0 to 5 in order.
                Rdata = Sendcomm2(Format(i + 1, "000"), .Cells(0).Value, .Cells(1).Value, .Cells(2).Value, .Cells(3).Value, .Cells(4).Value, .Cells(5).Value, 3)
            End With
            i = i + 1
            WaitBar.Value = i
            Label5.Text = Format(i)
        Loop
        ' The port is closed and the in-transfer flag cleared whether the loop ended normally, by
        ' cancel, or on a bad reply.
        Comm.PortClose()
        Transmission_flg = False
        ' A full run leaves the last reply as ACK, so the message appears only after a refused
        ' frame and never after a cancel.
        If Not Cancelflg And Strings.Left(Rdata, 1) <> Chr(ACK) Then
            MsgBox(My.Resources.errmsg004, MsgBoxStyle.Critical, My.Resources.msg047)
        End If
    End Sub

    ''' <summary>
    ''' Reads the system data ("000") and then the rows ("001" on) from the unit until it answers
    ''' NAK, and shows them as a loaded file is shown. BtnCancel1 stops it; any other reply, or a NAK
    ''' to "000", gives a message.
    ''' </summary>
    Private Sub BtnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRead.Click
        ' This array is indexed directly by the type number read from the unit, so the order must
        ' stay button 1 to 5.
        Dim RbtComm() As RadioButton = {RbtComm1, RbtComm2, RbtComm3, RbtComm4, RbtComm5}
        Dim wField() As String
        Dim Rdata As String
        Dim i As Integer

        RW_Start("R")
        ' The fields are empty because DataRW is "R". The reply carries the system data.
        Rdata = Sendcomm("", "", "", "", "", 3)
        i = 0
        ' Reply i answers data number i: "000" the system data, then row i - 1.
        Do While RW_Disp(Rdata)
            ' The trailing CR is stripped before splitting on commas, and field 0 is skipped.
            wField = Split(Replace(Rdata, Chr(CR), ""), ",")
            If i = 0 Then
                TxtSysNo1.Text = wField(1)
                System_data1 = wField(1)
                TxtSysNo2.Text = wField(2)
                System_data2 = wField(2)
                Modbus_flg = wField(3)
                System_data3 = wField(3)
                TxtSysNo4.Text = wField(4)
                System_data4 = wField(4)
                ' Val returns 0 for non-numeric text. Checking the button then runs the
                ' CheckedChanged handler above, which resets the labels, TxtSysNo5 and
                ' System_data5 for that type.
                ComType = Val(wField(5))
                RbtComm(ComType).Checked = True
            Else
                ' Reply i holds grid row i - 1, and its six fields are spread over the six
                ' parameter arrays.
                SetClm5Para(i - 1) = wField(1)
                SetClm1Para(i - 1) = wField(2)
                SetClm4Para(i - 1) = wField(3)
                SetClm45Para(i - 1) = wField(4)
                SetClm2Para(i - 1) = wField(5)
                SetClm3Para(i - 1) = wField(6)
                WaitBar.Value = i
                Label5.Text = Format(i)
            End If
            ' After handling reply i, the next request is for number i + 1. The loop stops on the
            ' first reply that is not ACK.
            Rdata = Sendcomm2(Format(i + 1, "000"), "", "", "", "", "", "", 3)
            i = i + 1
        Loop
        Comm.PortClose()
        Transmission_flg = False
        If Not Cancelflg Then
            ' Trace: the unit has rows 0 to 2, so it answers ACK to "000" through "003" and NAK to
            ' "004". At that point i = 4, so Max_Count = 4 - 2 = 2. A NAK to "000" leaves i at 0
            ' and goes to the message instead. A NAK to "001" gives Max_Count = -1, meaning no
            ' rows.
            If i > 0 And Strings.Left(Rdata, 1) = Chr(NAK) Then
                Max_Count = i - 2
                Read_flg = False
                LoadDataDisp()
            Else
                ' This covers any reply other than ACK or NAK, including an empty one, and a NAK
                ' to the system data.
                MsgBox(My.Resources.errmsg004, MsgBoxStyle.Critical, My.Resources.msg058)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the port and holds the page for a write ("W") or read ("R") that starts with the
    ''' system data, data number "000".
    ''' </summary>
    Private Sub RW_Start(ByVal RW As String)
        ' Cancelflg and the progress bar are reset before the port opens. Transmission_flg stays
        ' True until the caller clears it after its loop.
        Cancelflg = False
        WaitBar.Value = 0
        Comm.PortOpen()
        Transmission_flg = True                 '通信中
        DataRW = RW
        DataNo = "000"                          'システムデータ
    End Sub

    ''' <summary>
    ''' Shows the last frames sent and received and lets the cancel buttons in; True while the
    ''' exchange may go on (not cancelled and the reply is ACK).
    ''' </summary>
    Private Function RW_Disp(ByVal Rdata As String) As Boolean
        LblWrite2.Text = Disp_Wxdata(Send_Data)
        LblRead2.Text = Disp_Rxdata(Recive_Data)
        ' The transfer loops run on the UI thread. Without DoEvents the labels would not repaint,
        ' and a cancel click could not run until the loop ended.
        Application.DoEvents()
        ' Left of an empty reply is "", which is never ACK, so an empty reply ends the loop.
        RW_Disp = Not Cancelflg And Strings.Left(Rdata, 1) = Chr(ACK)
    End Function

    ''' <summary>
    ''' Both cancel buttons set the same flag. Neither handler clears it, so it reads True until
    ''' RW_Start clears it at the next write or read.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Cancelflg = True
    End Sub

    Private Sub BtnCancel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel1.Click
        Cancelflg = True
    End Sub

    Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' This reads the current cell, not e.RowIndex. A click in a column header carries row -1
        ' but leaves the current cell unchanged, so InRow keeps the last data row; with no current
        ' cell, as in an empty grid, InRow is left as it was.
        If DataGridView1.CurrentCell IsNot Nothing Then InRow = DataGridView1.CurrentCell.RowIndex
    End Sub

    Private Sub ToolStripContainer1_TopToolStripPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SplitContainer1_Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub Menu_Comitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Comitem.Click
        Try
            SubDisp_Com.ShowDialog()
        Finally
            ' The Finally block disposes the dialog whether ShowDialog returns or throws. The
            ' Nothing test only guards that Dispose call.
            If SubDisp_Com IsNot Nothing Then
                SubDisp_Com.Dispose()
            End If
        End Try
    End Sub
End Class
