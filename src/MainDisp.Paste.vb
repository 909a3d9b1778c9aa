' Pastes a block of buffered rows back into the parameter grid and the Hedar row arrays, and also
' handles closing the form, a digits-only key filter and the choice among four parameter sources.
' Data_clear moves the current row arrays into the matching _old buffers and empties them. The
' paste handler later copies those buffers, from index 0, into the selected rows, so both work on
' the same array pairs in Hedar. The source handler runs Data_clear on every second call, steered
' by Hedar.Data_Clearflg, which Data_clear also reads to decide whether the four System_data
' values are wiped.
Imports System.IO.Ports
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.Math

Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pastes the _old buffers into the selected row range. It first finds the range and checks it,
    ''' then writes each row's arrays and grid cells in ascending order. Nothing is written if a
    ''' check fails.
    ''' </summary>
    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click

        '----貼り付
        Dim row As DataGridViewRow
        ' Number of column-6-sized groups in the range, used only in the ASimate branch to find
        ' which rows start a group.
        Dim Paste_sClm As Short
        Dim rowOK As Boolean
        Dim cel As Short
        Dim celNum As Short
        ' Paste_sClm2 counts the group heads reached so far, and Paste_Clm holds the loop offset
        ' of the next head. Both start at 0.
        Dim Paste_sClm2 As Short
        Dim Paste_Clm As Short
        ' Reset before the scan, so with no selected rows the range becomes the single row 0 and
        ' the count below is 1.
        Hedar.Paste_StartNo = 0
        Hedar.Paste_EndNo = 0
        Hedar.Paste_BackupNo = 0

        ' The first row the collection yields sets EndNo, and each later row overwrites StartNo.
        ' The range therefore runs between the first and last rows yielded, and every row between
        ' them is pasted whether selected or not.
        For Each row In Me.DataGridView1.SelectedRows
            If rowOK = False Then
                Hedar.Paste_StartNo = row.Index
                Hedar.Paste_EndNo = row.Index
                If Hedar.ComType = Hedar.TYPE.ASimate Then

                    Hedar.Paste_StartNo = row.Index

                End If
                rowOK = True
            Else
                Hedar.Paste_StartNo = row.Index
            End If
        Next row

        ' Swaps the ends so that StartNo is never above EndNo. For example, rows yielded as 7, 6,
        ' 5 give 5..7 directly, and 5, 6, 7 give StartNo 7 and EndNo 5, which this swaps to 5..7.
        If Hedar.Paste_EndNo < Hedar.Paste_StartNo Then
            Hedar.Paste_BackupNo = Hedar.Paste_EndNo
            Hedar.Paste_EndNo = Hedar.Paste_StartNo
            Hedar.Paste_StartNo = Hedar.Paste_BackupNo
        End If

        rowOK = False

        If Hedar.ComType = Hedar.TYPE.ASimate Then
            Hedar.Paste_SelectClm = Hedar.Paste_EndNo - Hedar.Paste_StartNo + 1
            ' Val returns a Double and assigning it to a Short rounds it, so this is the number of
            ' groups of the size held in column 6 of row StartNo. For example, 12 selected rows
            ' with a group size of "4" give 3. An empty or zero group size, as a pasted blank row
            ' leaves, counts as 1, as an empty count does when a row is set.
            Paste_sClm = Hedar.Paste_SelectClm / Max(Val(Hedar.SetClm6Para(Hedar.StartNo)), 1) '選択行数
            ' Group member rows are locked by this handler further down, so a paste that would
            ' start on one of them is refused. This test runs before the count test.
            If DataGridView1.Rows(Hedar.Paste_StartNo).Cells(1).ReadOnly Then
                MsgBox(My.Resources.msg021)
                Exit Sub

            End If
        Else
            Hedar.Paste_SelectClm = Hedar.Paste_EndNo - Hedar.Paste_StartNo + 1
        End If

        ' The range size must equal Hedar.SelectClm exactly. A mismatch shows msg126 and leaves
        ' every array and cell as it was.
        If Hedar.Paste_SelectClm <> Hedar.SelectClm Then
            MsgBox(My.Resources.msg126)
            Exit Sub
        End If

        ' Row StartNo + cel takes buffer entry cel. The ascending order matters, because an empty
        ' column 1 further down copies its value from the row above, which by then has already
        ' been pasted.
        For cel = 0 To Hedar.Paste_SelectClm - 1
            ' Column 5 is copied in both cases below, so a row whose buffered column 1 is empty or
            ' "--" still gets its column-0 text back.
            Hedar.SetClm5Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm5Para_old(cel)
            ' A buffered column 1 that is empty or "--" clears all the other text fields of the
            ' target row instead of copying them.
            If Hedar.SetClm1Para_old(cel) = Nothing Or Hedar.SetClm1Para_old(cel) = "--" Then
                Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = Nothing
                Hedar.SetClm2Paras(cel + Hedar.Paste_StartNo) = Nothing
                Hedar.SetClm2Para(cel + Hedar.Paste_StartNo) = Nothing
                Hedar.SetClm3Para(cel + Hedar.Paste_StartNo) = Nothing
                Hedar.SetClm4Paras(cel + Hedar.Paste_StartNo) = Nothing
                Hedar.SetClm4Para(cel + Hedar.Paste_StartNo) = Nothing
                Hedar.SetClm45Para(cel + Hedar.Paste_StartNo) = Nothing
                Hedar.SetClm6Para(cel + Hedar.Paste_StartNo) = Nothing
            Else
                Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm1Para_old(cel)
                Hedar.SetClm2Paras(cel + Hedar.Paste_StartNo) = Hedar.SetClm2Paras_old(cel)
                Hedar.SetClm2Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm2Para_old(cel)
                Hedar.SetClm3Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm3Para_old(cel)
                Hedar.SetClm4Paras(cel + Hedar.Paste_StartNo) = Hedar.SetClm4Paras_old(cel)
                Hedar.SetClm4Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm4Para_old(cel)
                Hedar.SetClm45Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm45Para_old(cel)
                Hedar.SetClm6Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm6Para_old(cel)
            End If
            ' The numeric fields and Talvilio_flg are copied whatever column 1 held.
            Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = Hedar.MRORW_No_old(cel)
            Hedar.MType_No(cel + Hedar.Paste_StartNo) = Hedar.MType_No_old(cel)
            Hedar.MKiki_No(cel + Hedar.Paste_StartNo) = Hedar.MKiki_No_old(cel)
            Hedar.MKiki_SubNo(cel + Hedar.Paste_StartNo) = Hedar.MKiki_SubNo_old(cel)
            Hedar.MDataItem_No(cel + Hedar.Paste_StartNo) = Hedar.MDataItem_No_old(cel)
            Hedar.Talvilio_flg(cel + Hedar.Paste_StartNo) = Hedar.Talvilio_flg_old(cel)

            ' Grid layout for types other than ASimate: six colored cells, with column 6 unused.
            If Hedar.ComType <> Hedar.TYPE.ASimate Then '-------------------------------
                DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(0).Value = Hedar.SetClm5Para(cel + Hedar.Paste_StartNo)
                ' RO sets MRORW_No to 1 and grays cells 0 to 5. RW, next, sets it to 0 and whitens
                ' them.
                If Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RO" Then
                    Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 1
                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(1).Value = Hedar.SetClm1Para(cel + Hedar.Paste_StartNo)
                    For celNum = 0 To 5
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.LightGray
                    Next celNum '読込は全てロック
                ElseIf Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RW" Then
                    Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 0
                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(1).Value = Hedar.SetClm1Para(cel + Hedar.Paste_StartNo)
                    For celNum = 0 To 5
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.White
                    Next celNum '1はそのまま
                ElseIf Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = Nothing Then
                Else
                    ' Any value other than RO, RW or empty is shown as "--" with MRORW_No 2. An
                    ' empty value falls into the branch above, which leaves cell 1 and the copied
                    ' MRORW_No untouched.
                    Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "--"
                    Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 2
                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(1).Value = Hedar.SetClm1Para(cel + Hedar.Paste_StartNo)
                End If

                ' Cell 4 always shows column 2. Which of cells 2, 3 and 5 are filled depends on
                ' the type: AB fills all three, AnyWire only cell 2, and other types renumber
                ' column 3 into cell 5.
                DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(4).Value = Hedar.SetClm2Para(cel + Hedar.Paste_StartNo)
                Select Case Hedar.ComType
                    Case Hedar.TYPE.AB
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(2).Value = Hedar.SetClm4Para(cel + Hedar.Paste_StartNo)
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(3).Value = Hedar.SetClm45Para(cel + Hedar.Paste_StartNo)
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(5).Value = Hedar.SetClm3Para(cel + Hedar.Paste_StartNo)
                    Case Hedar.TYPE.AnyWire
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(2).Value = Hedar.SetClm4Para(cel + Hedar.Paste_StartNo)
                    Case Else
                        ' Numbering starts at 2 from the first row, so row 2 gets "4".
                        Hedar.SetClm3Para(cel + Hedar.Paste_StartNo) = Format(2 + cel + Hedar.Paste_StartNo, "")
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(5).Value = Hedar.SetClm3Para(cel + Hedar.Paste_StartNo)
                End Select
            Else

                ' True only for cel = 0, so the first pasted row is always treated as a group
                ' head.
                If Hedar.Paste_StartNo = cel + Hedar.Paste_StartNo Then
                    ' With more than one group, the next head sits one group size further on. For
                    ' example, 12 rows with size 4 give Paste_sClm 3, and here Paste_sClm2 becomes
                    ' 1 and Paste_Clm becomes 4.
                    If Paste_sClm > 1 Then
                        Paste_sClm2 = Paste_sClm2 + 1
                        Paste_Clm = cel + Val(Hedar.SetClm6Para(Hedar.StartNo)) * Paste_sClm2

                    End If
                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(0).Value = Hedar.SetClm5Para(cel + Hedar.Paste_StartNo)
                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(6).Value = Hedar.SetClm6Para(cel + Hedar.Paste_StartNo)
                    ' Head rows color all seven cells, column 6 included, since the ASimate grid
                    ' has that extra column.
                    If Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RO" Then
                        Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RO"
                        Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 1
                        For celNum = 0 To 6
                            DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.LightGray
                        Next celNum '読込は全てロック
                    ElseIf Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RW" Then '1はそのまま
                        Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RW"
                        Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 0
                        For celNum = 0 To 6
                            DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.White
                        Next celNum
                    ElseIf Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = Nothing Then
                        ' An empty column 1 inherits RO from the row just above. Any other value
                        ' there, or no row above, makes it RW.
                        Select Case If(Hedar.Paste_StartNo > 0, Hedar.SetClm1Para(cel + Hedar.Paste_StartNo - 1), Nothing)
                            Case Is = "RO"
                                Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RO"
                                Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 1
                                For celNum = 0 To 6
                                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.LightGray
                                Next celNum
                            Case Else
                                Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RW"
                                Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 0
                                For celNum = 0 To 6
                                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.White
                                Next celNum
                        End Select
                    Else
                        ' In ASimate mode an unknown column-1 value is cleared with MRORW_No 0 and
                        ' the row colors are left as they are. Other types turn such a value into
                        ' "--" instead.
                        Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = Nothing
                        Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 0
                    End If
                    ' Cells 1 to 5 are written only after column 1 is resolved, so cell 1 shows
                    ' the RO or RW value that was inherited.
                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(1).Value = Hedar.SetClm1Para(cel + Hedar.Paste_StartNo)
                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(2).Value = Hedar.SetClm4Para(cel + Hedar.Paste_StartNo)
                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(3).Value = Hedar.SetClm45Para(cel + Hedar.Paste_StartNo)
                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(4).Value = Hedar.SetClm2Para(cel + Hedar.Paste_StartNo)
                    DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(5).Value = Hedar.SetClm3Para(cel + Hedar.Paste_StartNo)
                Else
                    ' Later group heads. Continuing 12 rows of size 4: cel 4 makes Paste_sClm2 2
                    ' and moves Paste_Clm to 8, and cel 8 makes it 3, which equals Paste_sClm, so
                    ' Paste_Clm stays 8 and no later row matches.
                    If cel = Paste_Clm Then
                        Paste_sClm2 = Paste_sClm2 + 1
                        If Paste_sClm <> Paste_sClm2 Then
                            Paste_Clm = cel + Val(Hedar.SetClm6Para(Hedar.StartNo))
                        End If
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(0).Value = Hedar.SetClm5Para(cel + Hedar.Paste_StartNo)
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(6).Value = Hedar.SetClm6Para(cel + Hedar.Paste_StartNo)
                        If Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RO" Then
                            Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RO"
                            Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 1
                            For celNum = 0 To 6
                                DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.LightGray
                            Next celNum '読込は全てロック
                        ElseIf Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RW" Then '1はそのまま
                            Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RW"
                            Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 0
                            For celNum = 0 To 6
                                DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.White
                            Next celNum
                        ElseIf Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = Nothing Then
                            ' The row above lies inside the range and was pasted on the previous
                            ' pass, so the head takes over that row's resolved RO or RW.
                            Select Case Hedar.SetClm1Para(cel + Hedar.Paste_StartNo - 1)
                                Case Is = "RO"
                                    Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RO"
                                    Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 1
                                    For celNum = 0 To 6
                                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.LightGray
                                    Next celNum
                                Case Else
                                    Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RW"
                                    Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 0
                                    For celNum = 0 To 6
                                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.White
                                    Next celNum
                            End Select
                        Else
                            Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = Nothing
                            Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 0
                        End If
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(1).Value = Hedar.SetClm1Para(cel + Hedar.Paste_StartNo)
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(2).Value = Hedar.SetClm4Para(cel + Hedar.Paste_StartNo)
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(3).Value = Hedar.SetClm45Para(cel + Hedar.Paste_StartNo)
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(4).Value = Hedar.SetClm2Para(cel + Hedar.Paste_StartNo)
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(5).Value = Hedar.SetClm3Para(cel + Hedar.Paste_StartNo)
                    Else
                        ' Group member rows: only column 0 is written to the grid, and cells 1 to
                        ' 6 keep whatever they already show.
                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(0).Value = Hedar.SetClm5Para(cel + Hedar.Paste_StartNo)
                        If Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RO" Then
                            Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RO"
                            Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 1

                            For celNum = 0 To 6
                                DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.LightGray
                            Next celNum '読込は全てロック
                        ElseIf Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RW" Then '1はそのまま
                            Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RW"
                            Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 0

                            For celNum = 0 To 6
                                ' On member rows RW is shown in light blue rather than white,
                                ' which sets them apart from group heads.
                                DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.LightBlue
                            Next celNum
                        ElseIf Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = Nothing Then
                            ' Same inheritance from the row above, which for a member row is
                            ' already pasted.
                            Select Case Hedar.SetClm1Para(cel + Hedar.Paste_StartNo - 1)
                                Case Is = "RO"
                                    Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RO"
                                    Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 1

                                    For celNum = 0 To 6
                                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.LightGray
                                    Next celNum
                                Case Else
                                    Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = "RW"
                                    Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 0

                                    For celNum = 0 To 6
                                        DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).Style.BackColor = Color.LightBlue
                                    Next celNum
                            End Select
                        Else
                            ' An unknown value is cleared here too, with no color change.
                            Hedar.SetClm1Para(cel + Hedar.Paste_StartNo) = Nothing
                            Hedar.MRORW_No(cel + Hedar.Paste_StartNo) = 0
                        End If
                        Hedar.SetClm2Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm2Para(cel + Hedar.Paste_StartNo)

                        Hedar.SetClm2Paras(cel + Hedar.Paste_StartNo) = Hedar.SetClm2Paras(cel + Hedar.Paste_StartNo)

                        Hedar.SetClm3Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm3Para(cel + Hedar.Paste_StartNo)

                        Hedar.SetClm4Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm4Para(cel + Hedar.Paste_StartNo)

                        Hedar.SetClm4Paras(cel + Hedar.Paste_StartNo) = Hedar.SetClm4Paras(cel + Hedar.Paste_StartNo)

                        Hedar.SetClm45Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm45Para(cel + Hedar.Paste_StartNo)

                        Hedar.SetClm6Para(cel + Hedar.Paste_StartNo) = Hedar.SetClm6Para(cel + Hedar.Paste_StartNo)

                        ' Member rows are locked in all seven cells. The ReadOnly test on cell 1
                        ' at the top of this handler relies on this lock.
                        For celNum = 0 To 6
                            DataGridView1.Rows(cel + Hedar.Paste_StartNo).Cells(celNum).ReadOnly = True

                        Next celNum
                    End If
                    '選択中の所のみ書き込み
                End If 'コマンド別
            End If
        Next cel


    End Sub
    ''' <summary>
    ''' Both this menu item and Btn_End close the form through Me.Close, so the form's closing
    ''' events run in the same way from either.
    ''' </summary>
    Private Sub Menu_Exit_Click(ByVal sender As System.Object, _
       ByVal e As System.EventArgs) Handles Menu_Exit.Click

        Me.Close()


    End Sub
    Private Sub Btn_End_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_End.Click

        Me.Close()
    End Sub
    ''' <summary>
    ''' Attached without a Handles clause. It lets only the characters 0 to 9 and backspace through,
    ''' and setting e.Handled drops every other typed character before the control sees it.
    ''' </summary>
    Private Sub TxtSysNo1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack Then

            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Moves the 500 current rows into the _old buffers and then empties them, so a following paste
    ''' can restore them. All these arrays need at least 500 entries.
    ''' </summary>
    Private Sub Data_clear()
        Dim rowno As Integer

        ' A fixed 500 rows are handled, whatever the grid holds.
        For rowno = 0 To 499
            Hedar.SetClm1Para_old(rowno) = Hedar.SetClm1Para(rowno)
            Hedar.SetClm2Para_old(rowno) = Hedar.SetClm2Para(rowno)
            Hedar.SetClm2Paras_old(rowno) = Hedar.SetClm2Paras(rowno)

            Hedar.SetClm3Para_old(rowno) = Hedar.SetClm3Para(rowno)
            Hedar.SetClm4Para_old(rowno) = Hedar.SetClm4Para(rowno)
            Hedar.SetClm4Paras_old(rowno) = Hedar.SetClm4Paras(rowno)

            Hedar.SetClm45Para_old(rowno) = Hedar.SetClm45Para(rowno)
            Hedar.SetClm5Para_old(rowno) = Hedar.SetClm5Para(rowno)
            Hedar.SetClm6Para_old(rowno) = Hedar.SetClm6Para(rowno)
            Hedar.MRORW_No_old(rowno) = Hedar.MRORW_No(rowno)
            Hedar.MType_No_old(rowno) = Hedar.MType_No(rowno)
            Hedar.MKiki_No_old(rowno) = Hedar.MKiki_No(rowno)
            Hedar.MKiki_SubNo_old(rowno) = Hedar.MKiki_SubNo(rowno)
            Hedar.MDataItem_No_old(rowno) = Hedar.MDataItem_No(rowno)
            Hedar.Talvilio_flg_old(rowno) = Hedar.Talvilio_flg(rowno)


            ' The live arrays are emptied only after their values are saved above, so a paste that
            ' follows gets the contents from before the clear.
            Hedar.SetClm1Para(rowno) = Nothing
            Hedar.SetClm2Para(rowno) = Nothing
            Hedar.SetClm2Paras(rowno) = Nothing

            Hedar.SetClm3Para(rowno) = Nothing
            Hedar.SetClm4Para(rowno) = Nothing
            Hedar.SetClm4Paras(rowno) = Nothing

            Hedar.SetClm45Para(rowno) = Nothing
            Hedar.SetClm5Para(rowno) = Nothing
            Hedar.SetClm6Para(rowno) = Nothing


            ' The numeric fields return to 0 rather than Nothing.
            Hedar.MRORW_No(rowno) = 0
            Hedar.MType_No(rowno) = 0
            Hedar.MKiki_No(rowno) = 0
            Hedar.MKiki_SubNo(rowno) = 0
            Hedar.MDataItem_No(rowno) = 0
            Hedar.Talvilio_flg(rowno) = 0

        Next rowno
        ' The four System_data values are wiped only while Data_Clearflg is set. The source
        ' handler calls this method only in that state.
        If Hedar.Data_Clearflg Then
            Hedar.System_data1 = Nothing
            Hedar.System_data2 = Nothing
            Hedar.System_data3 = Nothing
            Hedar.System_data4 = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Shared by all four source buttons. The branch is picked by sender and not by its Checked
    ''' state, so the button that loses its check also runs its branch.
    ''' </summary>
    Private Sub RbtPara_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtPara1.CheckedChanged, RbtPara2.CheckedChanged, RbtPara3.CheckedChanged, RbtPara4.CheckedChanged

        '【パラメータ読込】

        If sender Is RbtPara1 Then
            ' The first source resets StartPara to 0, raises StartPara_flg and clears
            ' Kidou_Load_flg, Load_flg and Read_flg.
            Hedar.StartPara = 0

            If Not Hedar.StartPara_flg Then
                Hedar.StartPara_flg = True
            End If
            Hedar.Kidou_Load_flg = False
            Me.BtnRead.Visible = False
            Me.BtnCancel1.Visible = False
            Hedar.Load_flg = False
            Select Case Hedar.ComType
                ' The PLC check box and its text box appear only for the AB, ASimate and AnyWire
                ' types.
                Case Hedar.TYPE.AB, Hedar.TYPE.ASimate, Hedar.TYPE.AnyWire
                    Me.Chk_PLC.Visible = True
                    Me.TextBox1.Visible = True
                Case Else
                    Me.Chk_PLC.Visible = False
                    Me.TextBox1.Visible = False
            End Select
            Hedar.Read_flg = False
            ' Only this branch touches the four comm buttons, and it only enables them.
            Me.RbtComm1.Enabled = True
            Me.RbtComm2.Enabled = True
            Me.RbtComm3.Enabled = True
            Me.RbtComm4.Enabled = True

        ElseIf sender Is RbtPara2 Then

            ' The second source is the only one that sets Kidou_Load_flg to True.
            Hedar.Kidou_Load_flg = True
            Me.BtnRead.Visible = False
            Me.BtnCancel1.Visible = False
            Me.Chk_PLC.Visible = False
            Me.TextBox1.Visible = False
            Hedar.Read_flg = False

        ElseIf sender Is RbtPara3 Then
            Hedar.Kidou_Load_flg = False
            ' The third source alone shows the read and cancel buttons and raises Read_flg.
            Me.BtnRead.Visible = True
            Me.BtnCancel1.Visible = True
            Me.Chk_PLC.Visible = False
            Me.TextBox1.Visible = False
            If Not Hedar.Read_flg Then
                Hedar.Read_flg = True
            End If
        Else
            ' Any other sender, here RbtPara4, hides all of the optional controls and leaves
            ' Read_flg as it is.
            Hedar.Kidou_Load_flg = False
            Me.BtnRead.Visible = False
            Me.BtnCancel1.Visible = False
            Me.Chk_PLC.Visible = False
            Me.TextBox1.Visible = False
        End If
        ' The flag alternates on every call, so data is cleared on every second call. For example,
        ' with the flag True, the first call runs Data_clear and sets it False, and the next call
        ' only sets it back to True.
        If Hedar.Data_Clearflg Then
            Data_clear()
            Hedar.Data_Clearflg = False
        Else
            Hedar.Data_Clearflg = True

        End If

    End Sub

End Class
