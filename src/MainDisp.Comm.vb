' Gives MainDisp its serial-communication helpers and three grid menu handlers. Disp_Rxdata and
' Disp_Wxdata turn frames into readable text by spelling control characters out by name. Sendcomm
' and Sendcomm2 clear the Comm buffers and then hand their arguments to a read/write exchange. The
' handlers for ToolStripMenuItem1 and ToolStripMenuItem2 share fields (InRow, SelectClm, ARD,
' Set_Cancelflg) with the SubDisp_Set dialog. They set those fields before opening it modally and
' read Set_Cancelflg after it closes, so that order must be kept.
Option Strict Off
Option Explicit On

Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------------
    'ńT v: V%R| {yŁ
    'NJľťv: MainDisp_Load T[u`WnfЄ
    '      ReferncedŰ[đ\
    '      ToolStripMenuItem1_Click ---
    '      ToolStripMenuItem2_Click ---
    '      ToolStripMenuItem3_Click ---
    '  IJö:
    '----------------------------------------------------------------------------
    Public Function Disp_Rxdata(ByRef res As String) As String
        ' The result is built by appending one piece per input character, so empty or Nothing
        ' input returns an empty string because Len gives 0. Example: Chr(STX) & "A1" & Chr(CR) &
        ' Chr(LF) becomes "STXA1CRLF". Literal text "CR" in the data looks the same as a CR byte
        ' in the output.
        Disp_Rxdata = ""
        For i = 1 To Len(res)
            ' Mid is 1-based, so i runs from the first character to the last, one character per
            ' pass.
            Select Case Mid(res, i, 1)
                Case Chr(STX)
                    Disp_Rxdata = Disp_Rxdata & "STX"
                Case Chr(ETX)
                    Disp_Rxdata = Disp_Rxdata & "ETX"
                Case Chr(CR)
                    Disp_Rxdata = Disp_Rxdata & "CR"
                Case Chr(LF)
                    Disp_Rxdata = Disp_Rxdata & "LF"
                ' ACK and NAK are named only in this receive version.
                Case Chr(ACK)
                    Disp_Rxdata = Disp_Rxdata & "ACK"
                Case Chr(NAK)
                    Disp_Rxdata = Disp_Rxdata & "NAK"
                Case Else
                    Disp_Rxdata = Disp_Rxdata & Mid(res, i, 1)
            End Select
        Next
    End Function
    '----------------------------------------------------------------------------
    'ńT v: Mf[^\C|CŁ
    'NJľťv: MainDisp_Load T[u`WnfЄ
    '      ReferncedŰ[đ\
    '      ToolStripMenuItem1_Click ---
    '      ToolStripMenuItem2_Click ---
    '      ToolStripMenuItem3_Click ---
    '  IJö:
    '----------------------------------------------------------------------------
    Public Function Disp_Wxdata(ByRef req As String) As String

        ' Same walk as Disp_Rxdata but without ACK and NAK cases, so those bytes fall to Case Else
        ' and are copied unchanged.
        Disp_Wxdata = ""
        For i = 1 To Len(req)
            Select Case Mid(req, i, 1)
                Case Chr(STX)
                    Disp_Wxdata = Disp_Wxdata & "STX"
                Case Chr(ETX)
                    Disp_Wxdata = Disp_Wxdata & "ETX"
                Case Chr(CR)
                    Disp_Wxdata = Disp_Wxdata & "CR"
                Case Chr(LF)
                    Disp_Wxdata = Disp_Wxdata & "LF"
                Case Else
                    Disp_Wxdata = Disp_Wxdata & Mid(req, i, 1)
            End Select
        Next
    End Function
    '----------------------------------------------------------------------------
    'ńT v: RAo͏ŁC
    'NJľťv: MainDisp_Load T[u`WnfЄ
    '      themes_set_click T[u`WnfЄ
    '      Interval TimerŰ[đ\
    '      ReferncedŰ[đ\
    '      ScgRXDx.Click@---
    '      ScgRXDLx.Click@---
    '      ScgRvWHLx.Click@---
    '      ScgRCHKx.Click---
    '      ScgRXDx.Click@---
    '      ScgRXDx.Click@---
    '      ScgRXDx.Click@---
    '      ScgWRegx.Click@---
    '  IJö:
    '      retn - 0:MSCOMsJ@1:MSCOMsłsČ
    '      rqdatabase - Q\
    '  ߛl: sendcomm - Gч
    '----------------------------------------------------------------------------
    Public Function Sendcomm(ByVal SystemNo1 As String, ByVal SystemNo2 As String, ByVal SystemNo3 As String, ByVal SystemNo4 As String, ByVal SystemNo5 As String, ByVal retn As Integer) As String
        ' Starting from Nothing means the caller gets Nothing if an error is raised before the
        ' exchange assigns a result.
        Sendcomm = Nothing


        On Error GoTo Err_Rtn
        ' Both buffers are cleared and EventsCheck is set before the exchange, so leftover bytes
        ' from an earlier exchange are not read as this reply.
        Comm.RecvBufClear()
        Comm.SendBufClear()
        Comm.EventsCheck = True


        ' DataNo and DataRW are not parameters of this method, so they come from outside it and
        ' must already hold the intended values when Sendcomm is called; retn is passed through
        ' unchanged.
        Sendcomm = Comm.RWcomm(DataNo, DataRW, SystemNo1, SystemNo2, SystemNo3, SystemNo4, SystemNo5, retn)

        Exit Function

' The error path returns whatever Sendcomm holds at that point, which is Nothing if RWcomm raised
' the error.
Err_Rtn:
        Exit Function
    End Function

    '----------------------------------------------------------------------------
    'ńT v: RAo͏ŁC
    'NJľťv: MainDisp_Load T[u`WnfЄ
    '      themes_set_click T[u`WnfЄ
    '      Interval TimerŰ[đ\
    '      ReferncedŰ[đ\
    '      ScgRXDx.Click@---
    '      ScgRXDLx.Click@---
    '      ScgRvWHLx.Click@---
    '      ScgRCHKx.Click---
    '      ScgRXDx.Click@---
    '      ScgRXDx.Click@---
    '      ScgRXDx.Click@---
    '  IJö:
    '      retn - 0:MSCOMsJ@1:MSCOMsłsČ
    '      rqdatabase - Q\
    '  ߛl: sendcomm - Gч
    '----------------------------------------------------------------------------
    Public Function Sendcomm2(ByVal DataNo As String, ByVal DataNo1 As String, ByVal DataNo2 As String _
                        , ByVal DataNo3 As String, ByVal DataNo4 As String, ByVal DataNo5 As String _
                        , ByVal DataNo6 As String, ByVal retn As Integer) As String
        Sendcomm2 = Nothing


        On Error GoTo Err_Rtn
        Comm.RecvBufClear()
        Comm.SendBufClear()
        Comm.EventsCheck = True


        ' Here DataNo is the parameter, which hides any outer DataNo, while DataRW still comes
        ' from outside; six data values are passed instead of Sendcomm's five.
        Sendcomm2 = Comm.RWcomm2(DataNo, DataRW, DataNo1, DataNo2, DataNo3, DataNo4, DataNo5, DataNo6, retn)

        Exit Function

Err_Rtn:
        Exit Function
    End Function
    '------------------------------------------------------------------------------------------------------
    'SubChange_Set{Xiwčj[Łj
    '  ą ToolStripMenuItem1
    '------------------------------------------------------------------------------------------------------
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click


        'L[\Ţ
        Set_Cancelflg = False

        ' ARD is 0 here and 1 in the ToolStripMenuItem2 handler before the same SubDisp_Set dialog
        ' opens.
        ARD = 0    'ŞI





        ' The current row count later becomes SelectClm, the position handed to the dialog for the
        ' new row.
        InRow = DataGridView1.Rows.Count

        '------------------------
        'COMÝčŚ
        '------------------------
        If InRow <> 0 Then
            Select Case ComType
                ' These types allow at most 24 rows: with 24 rows, 24 > 24 is false and the dialog
                ' opens; with 25, the add is refused.
                Case Hedar.TYPE.SE, Hedar.TYPE.Contal      'mvoXT‘J‘K
                    If (InRow > 24) Then    'NH25Ýčł×Ä,LOsg6
                        MsgBox(My.Resources.Resources.msg072, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                Case Hedar.TYPE.ASimate         'RM-100,2
                    'MaxAv\ăŇAsĘ0..@Row.index 1
                    'MaxAv\ăŇAsĘ1~  @Row.index 0..
                    If Max_Count = 0 Then
                        ' Checked only while Max_Count is 0, and Rows(0) exists because InRow is
                        ' nonzero in this branch.
                        If DataGridView1.Rows(0).Cells(1).Value = Nothing Then
                            MsgBox(My.Resources.Resources.errmsg003, MsgBoxStyle.OkOnly)
                            Exit Sub
                        End If
                    End If
                    ' The remaining types all stop at 499 existing rows.
                    If (InRow > 499) Then    'NH500Ýčł×Ä,LOsg6
                        MsgBox(My.Resources.Resources.msg071, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                Case Hedar.TYPE.AnyWire         '2:RWv[@`u,M-100
                    If (InRow > 499) Then    'NH500Ýčł×Ä,LOsg6
                        MsgBox(My.Resources.Resources.msg071, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                Case Else
                    If (InRow > 499) Then    'NH500Ýčł×Ä,LOsg6
                        MsgBox(My.Resources.Resources.msg071, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
            End Select
        End If

        SelectClm = InRow
        DataGridView1.Focus() '}EXCV
        ' ShowDialog blocks until the dialog closes, so Set_Cancelflg is read only after it
        ' closes.
        SubDisp_Set.ShowDialog()


        '{Ł___ęÔsÉLOsÁÄľܤ
        'MaxĆČ
        If Set_Cancelflg = True Then
            Set_Cancelflg = False
        Else
            'M-100ˇ@MK4800' MaxĎĚ2Ażˇ@M-10
            If ComType <> Hedar.TYPE.ASimate Then 'M-100ˇ@MK4800
                If InRow <> 0 Then 'LO\ăŇ
                    If Max_Count > -1 Or Max_Count < 500 Then
                        ' The old value is kept before incrementing, e.g. Max_Count 3 gives
                        ' Maxold_Count 3 and Max_Count 4.
                        Maxold_Count = Max_Count
                        Max_Count = Max_Count + 1
                    End If
                Else
                    ' An add on an empty grid resets both counters to 0 instead of incrementing.
                    Max_Count = 0
                    Maxold_Count = Max_Count
                End If
            End If

        End If
        'Ün܊܂Ĺ˝As\Át
        If StartPara = 1 Then
            ' With StartPara 1, Max_Count2 follows Max_Count after every add, whether or not it
            ' was cancelled.
            Max_Count2 = Max_Count
        End If

    End Sub
    '------------------------------------------------------------------------------------------------------
    'Change_Set{Xiwčj[Łj
    '  ą ToolStripMenuItem2
    '------------------------------------------------------------------------------------------------------
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        'L[\Ţ
        Set_Cancelflg = False

        'Ray
        If Max_Count < 0 Then
            ' A negative Max_Count stops the handler before the grid is read.
            MsgBox(My.Resources.Resources.errmsg002, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' RowIndex is 0-based and is used as both the edit row and SelectClm.
        InRow = DataGridView1.CurrentCell.RowIndex      '܂ĐÝor[Ú]
        SelectClm = InRow

        ' A read-only second cell refuses the edit before ARD is changed.
        If (DataGridView1.Rows(InRow).Cells(1).ReadOnly = True) Then
            MsgBox(My.Resources.Resources.msg015, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        'Ĺ˝As\Át
        ARD = 1     'ŞKv

        ' An empty grid shows a message instead of the dialog.
        If DataGridView1.Rows.Count = 0 Then
            MsgBox(My.Resources.Resources.msg044, MsgBoxStyle.OkOnly)
        Else

            DataGridView1.Focus() '}EXCV
            SubDisp_Set.ShowDialog()
            ' A cancelled edit only clears the flag; no counters change here, unlike in the add
            ' handler.
            If Set_Cancelflg = True Then
                Set_Cancelflg = False
            End If
        End If

    End Sub
    '------------------------------------------------------------------------------------------------------
    'Change_Set{Xiwčj[Łj
    '  ą ToolStripMenuItem3
    '------------------------------------------------------------------------------------------------------
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        ' Any error ends the handler without a message; Insert handles its own.
        On Error GoTo ERR_RTN
        'L[\Ţ
        Dim str As String
        str = MsgBox(My.Resources.Resources.msg025, MsgBoxStyle.Question Or MsgBoxStyle.YesNo)

        ' Both answers call Insert, and only Insert_Selectflg differs: Yes sets it False and No
        ' sets it True.
        If str = vbYes Then
            'ęÔsSÉÇCX[g
            Insert_Selectflg = False
            Call Insert()
        Else
            'ắÔs𔲂ÇCX[g
            Insert_Selectflg = True
            Call Insert()
        End If


        Exit Sub
ERR_RTN:
        Exit Sub        'Ţzňę˝[vU
    End Sub



End Class
