' Inserts rows into DataGridView1 at the current row and keeps the parallel per-row arrays
' SetClm1Para to SetClm6Para, their _old copies and MRORW_No in step with the grid. It snapshots
' every array into its _old twin, checks per-ComType limits, and then takes one of two paths. For
' ASimate it inserts a block sized by the current row's SetClm6Para, copies that block onto the
' following rows, and shifts the tail down using a second snapshot. For other types it inserts one
' row and moves each later row down one from the snapshot, refilling columns by type. Both paths
' update Max_Count and Maxold_Count, then renumber row headers and column 0.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Max_Count is the last used row index, since every array loop runs from 0 to Max_Count, so
    ''' the table holds Max_Count + 1 rows. InRow and SelectClm are fields set here that other
    ''' members can read afterwards.
    ''' </summary>
    Public Sub Insert()

        ' Any runtime error jumps to SetError, whose Resume Next continues with the statement
        ' after the failing one. The method never throws; a failing step is skipped and the rest
        ' still runs.
        On Error GoTo SetError

        ' i and k index cells or rows, j walks grid rows, and chk counts rows since the last head
        ' row of a block. tmp holds the start of a numbered range.
        Dim k, chk, sumcnt, i, j, AddCnt, tmp, BlockCnt As Integer
        Dim SetCode As String

        ' This snapshot is taken before anything is edited. The non-ASimate shift reads only these
        ' _old arrays, and the ASimate tail shift reads them for rows before the block end.
        For i = 0 To Max_Count
            'ΰΡζέ
            SetClm1Para_old(i) = SetClm1Para(i)
            SetClm2Para_old(i) = SetClm2Para(i)
            SetClm2Paras_old(i) = SetClm2Paras(i)
            SetClm3Para_old(i) = SetClm3Para(i)
            SetClm4Para_old(i) = SetClm4Para(i)
            SetClm4Paras_old(i) = SetClm4Paras(i)
            SetClm45Para_old(i) = SetClm45Para(i)
            SetClm5Para_old(i) = SetClm5Para(i)
            SetClm6Para_old(i) = SetClm6Para(i)
        Next
        ' Set_Cancelflg is cleared before any limit check can exit, so it is False even when the
        ' insert is refused.
        Set_Cancelflg = False

        '2014.11.18 Βεΰ΅
        InRow = DataGridView1.CurrentCell.RowIndex
        ' SE and Contal are refused once Max_Count reaches 24 (24 + 1 > 24) or when the cursor is
        ' on row 24 or later (InRow > 23).
        Select Case ComType
            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                If ((Max_Count + 1) > 24) Then
                    MsgBox(My.Resources.msg074, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                If InRow > 23 Then
                    MsgBox(My.Resources.msg074, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            Case Hedar.TYPE.ASimate
                If (Max_Count >= 499) Then
                    MsgBox(My.Resources.msg073, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                ' The whole block of SetClm6Para(InRow) rows must fit, an empty count past row 0
                ' being the previous row's, as taken below. For example, Max_Count 490 plus a
                ' count of "10" gives 500, which is rejected.
                If ((Max_Count + (Val(If(InRow > 0 AndAlso SetClm6Para(InRow) = vbNullString, SetClm6Para(InRow - 1), SetClm6Para(InRow))))) > 499) Then
                    MsgBox(My.Resources.msg073, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                ' A row whose column 1 cell is read-only cannot start an insert. This method sets
                ' all seven cells read-only on the light-blue continuation rows of a block.
                If Not DataGridView1.Rows(InRow).Cells(1).ReadOnly Then
                Else
                    MsgBox(My.Resources.msg016, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            Case Else
                '2014.11.18 Βεΰ΅
                If (Max_Count + 1) > 499 Then
                    MsgBox(My.Resources.msg073, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                If InRow > 499 Then
                    MsgBox(My.Resources.msg073, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
        End Select

        '²Έ°έΜ
        SelectClm = InRow


        DataGridView1.Focus()

        If ComType = Hedar.TYPE.ASimate Then
            'ΗΤΔή
            If SetClm6Para(InRow) = vbNullString Then
                SetClm6Para(InRow) = SetClm6Para(InRow - 1)
            End If
            ' BlockCnt is the number of rows inserted as one block. For example, InRow 5 with a
            ' count of "3" inserts grid rows 5, 6 and 7. A count of 0 makes the end InRow - 1, so
            ' the loop inserts nothing.
            BlockCnt = Val(SetClm6Para(InRow))

            ' Each Rows.Insert(j) pushes the existing grid rows down one, so after the loop the
            ' old grid row InRow sits at InRow + BlockCnt. The arrays are not shifted here; they
            ' still hold old data at the old indices until the copy and tail steps below.
            For j = InRow To (InRow + BlockCnt - 1)
                DataGridView1.Rows.Insert(j)
                ' The first inserted row, the head, shows columns 0 and 6. RO is painted light
                ' gray and RW white. An empty type inherits RO from the row above, or else becomes
                ' RW. Any other value is cleared, with MRORW_No 0.
                If SelectClm = j Then
                    DataGridView1.Rows(j).Cells(0).Value = SetClm5Para(j)
                    DataGridView1.Rows(j).Cells(6).Value = SetClm6Para(j)
                    If SetClm1Para(j) = "RO" Then
                        SetClm1Para(j) = "RO"
                        MRORW_No(j) = 1
                        '°Τ²Έ°έ
                        For i = 0 To 6
                            DataGridView1.Rows(j).Cells(i).Style.BackColor = Color.LightGray
                        Next i
                    ElseIf SetClm1Para(j) = "RW" Then
                        SetClm1Para(j) = "RW"
                        MRORW_No(j) = 0
                        'Φ²Έ°έ
                        For i = 0 To 6
                            DataGridView1.Rows(j).Cells(i).Style.BackColor = Color.White
                        Next i
                    ElseIf SetClm1Para(j) = vbNullString Then
                        Select Case SetClm1Para(j - 1)
                            Case "RO"
                                SetClm1Para(j) = "RO"
                                MRORW_No(j) = 1
                                For i = 0 To 6
                                    DataGridView1.Rows(j).Cells(i).Style.BackColor = Color.LightGray
                                Next i
                            Case Else
                                SetClm1Para(j) = "RW"
                                MRORW_No(j) = 0
                                For i = 0 To 6
                                    DataGridView1.Rows(j).Cells(i).Style.BackColor = Color.White
                                Next i
                        End Select
                    Else
                        SetClm1Para(j) = vbNullString
                        MRORW_No(j) = 0
                    End If
                    DataGridView1.Rows(j).Cells(1).Value = SetClm1Para(j)
                Else
                    DataGridView1.Rows(j).Cells(0).Value = SetClm5Para(j)
                    If SetClm1Para(j - 1) = "RO" Then
                        SetClm1Para(j) = "RO"
                        MRORW_No(j) = 1
                    ElseIf SetClm1Para(j - 1) = "RW" Then
                        SetClm1Para(j) = "RW"
                        MRORW_No(j) = 0
                    ElseIf SetClm1Para(j) = vbNullString Then
                        Select Case SetClm1Para(j - 1)
                            Case "RO"
                                SetClm1Para(j) = "RO"
                                MRORW_No(j) = 1
                                For i = 0 To 6
                                    DataGridView1.Rows(j).Cells(i).Style.BackColor = Color.LightGray
                                Next i
                            Case Else
                                SetClm1Para(j) = "RW"
                                MRORW_No(j) = 0
                                For i = 0 To 6
                                    DataGridView1.Rows(j).Cells(i).Style.BackColor = Color.White
                                Next i
                        End Select
                    Else
                        SetClm1Para(j) = vbNullString
                        MRORW_No(j) = 0
                        '0827σΑ±³ΊΫ·
                    End If

                    ' Continuation rows copy every column but 1 and 5 from the head row InRow.
                    ' Column 5 keeps its own value, shown in cell 0.
                    SetClm2Para(j) = SetClm2Para(InRow)
                    SetClm2Paras(j) = SetClm2Paras(InRow)
                    SetClm3Para(j) = SetClm3Para(InRow)
                    SetClm4Para(j) = SetClm4Para(InRow)
                    SetClm4Paras(j) = SetClm4Paras(InRow)
                    SetClm45Para(j) = SetClm45Para(InRow)
                    SetClm6Para(j) = SetClm6Para(InRow)

                    'Φ²Έ°έ
                    For i = 0 To 6
                        DataGridView1.Rows(j).Cells(i).Style.BackColor = Color.LightBlue
                        DataGridView1.Rows(j).Cells(i).ReadOnly = True
                    Next i
                End If
            Next

            ' Every integer is either above -1 or below 500, so this test always passes and
            ' Max_Count always grows by BlockCnt.
            If (Max_Count > -1) Or (Max_Count < 500) Then
                ' Maxold_Count keeps the last index before the insert. The tail step uses it to
                ' repaint only the rows added past the old end.
                Maxold_Count = Max_Count
                Max_Count = Max_Count + BlockCnt
            End If
            ' AddCnt equals BlockCnt here. After the loop above, j is one past the inserted block
            ' (InRow + BlockCnt), so the loop below rewrites the next BlockCnt rows with copies of
            ' that block. For example, with InRow 5 and BlockCnt 3, rows 8 to 10 take the settings
            ' of rows 5 to 7.
            AddCnt = Max_Count - Maxold_Count

            '_΄²Έ°έΜΉΰΡξήΔΪγΙ
            For i = j To (j + (AddCnt - 1))

                '»²έ·ΕΰΡ
                If (i - AddCnt) < 0 Then
                    SetClm1Para(i) = SetClm1Para_old(0)
                    SetClm2Para(i) = SetClm2Para_old(0)
                    SetClm2Paras(i) = SetClm2Paras_old(0)
                    SetClm3Para(i) = SetClm3Para_old(0)
                    SetClm4Para(i) = SetClm4Para_old(0)
                    SetClm4Paras(i) = SetClm4Paras_old(0)
                    SetClm45Para(i) = SetClm45Para_old(0)
                    sumcnt = Val(TxtSysNo2.Text)
                    SetClm5Para(i) = VB.Format(sumcnt)
                    SetClm6Para(i) = SetClm6Para_old(0)
                Else
                    SetClm1Para(i) = SetClm1Para(i - AddCnt)
                    SetClm2Para(i) = SetClm2Para(i - AddCnt)
                    SetClm2Paras(i) = SetClm2Paras(i - AddCnt)
                    SetClm3Para(i) = SetClm3Para(i - AddCnt)
                    SetClm4Para(i) = SetClm4Para(i - AddCnt)
                    SetClm4Paras(i) = SetClm4Paras(i - AddCnt)
                    SetClm45Para(i) = SetClm45Para(i - AddCnt)
                    ' Column 5 of copied rows is renumbered from TxtSysNo2, not copied. For
                    ' example, with text "100" and i 8, the value is "108".
                    sumcnt = Val(TxtSysNo2.Text) + (i - 0)
                    SetClm5Para(i) = VB.Format(sumcnt)
                    SetClm6Para(i) = SetClm6Para(i - AddCnt)
                End If

                ' chk counts rows since the last head row. When it reaches BlockCnt the row is drawn
                ' as a new head. Rows in between become light-blue, read-only continuation rows.
                If i = j Then
                    ' chk restarts at the head of the copied block. As in the first loop, an
                    ' access type other than RO or RW is cleared to empty here.
                    chk = 0
                    DataGridView1.Rows(i).Cells(0).Value = SetClm5Para(i)
                    DataGridView1.Rows(i).Cells(6).Value = SetClm6Para(i)
                    If SetClm1Para(i) = "RO" Then
                        SetClm1Para(i) = "RO"
                        MRORW_No(i) = 1
                        '20140718
                        '°Τ²Έ°έ
                        For k = 0 To 6
                            DataGridView1.Rows(i).Cells(k).Style.BackColor = Color.LightGray
                        Next k
                    ElseIf SetClm1Para(i) = "RW" Then
                        SetClm1Para(i) = "RW"
                        MRORW_No(i) = 0
                        'Φ²Έ°έ
                        For k = 0 To 6
                            DataGridView1.Rows(i).Cells(k).Style.BackColor = Color.White
                        Next k
                    Else
                        SetClm1Para(i) = vbNullString
                        MRORW_No(i) = 0
                    End If
                    DataGridView1.Rows(i).Cells(1).Value = SetClm1Para(i)
                Else
                    ' With BlockCnt 3 the loop covers j to j + 2 and chk takes 1 and 2, so those
                    ' two rows take the continuation branch below.
                    chk = chk + 1
                    If chk = BlockCnt Then
                        DataGridView1.Rows(i).Cells(0).Value = SetClm5Para(i)
                        If SetClm1Para(i) = "RO" Then
                            SetClm1Para(i) = "RO"
                            MRORW_No(i) = 1
                            'Τ²Έ°έ
                            For k = 0 To 6
                                DataGridView1.Rows(i).Cells(k).Style.BackColor = Color.LightGray
                            Next k
                        ElseIf SetClm1Para(i) = "RW" Then
                            SetClm1Para(i) = "RW"
                            MRORW_No(i) = 0
                            'Φ²Έ°έ
                            For k = 0 To 6
                                DataGridView1.Rows(i).Cells(k).Style.BackColor = Color.White
                            Next k
                        Else
                            SetClm1Para(i) = vbNullString
                            MRORW_No(i) = 0
                            '0827σΑ±³ΊΫ·
                        End If
                        DataGridView1.Rows(i).Cells(1).Value = SetClm1Para(i)
                        chk = 0
                    Else
                        ' Continuation rows only show column 0 and set MRORW_No. They turn light
                        ' blue and read-only only when their access type is not empty, so an
                        ' empty-type row keeps the inserted row's default style.
                        DataGridView1.Rows(i).Cells(0).Value = SetClm5Para(i)
                        If SetClm1Para(i) = "RO" Then
                            SetClm1Para(i) = "RO"
                            MRORW_No(i) = 1
                        ElseIf SetClm1Para(i) = "RW" Then
                            SetClm1Para(i) = "RW"
                            MRORW_No(i) = 0
                        Else
                            SetClm1Para(i) = vbNullString
                            MRORW_No(i) = 0
                        End If

                        'Φ²Έ°έ
                        If (SetClm1Para(i)) <> vbNullString Then
                            For k = 0 To 6
                                DataGridView1.Rows(i).Cells(k).Style.BackColor = Color.LightBlue
                                DataGridView1.Rows(i).Cells(k).ReadOnly = True
                            Next k
                        End If
                    End If
                End If
            Next i

            'ΰΡζέ
            For j = i To Max_Count
                ' Take a second snapshot of the rows from i on, which the block copy left alone.
                ' The rows before i keep the first snapshot, taken before the block copy
                ' overwrote the rows after the block, so the tail shift below reads them intact.
                SetClm1Para_old(j) = SetClm1Para(j)
                SetClm2Para_old(j) = SetClm2Para(j)
                SetClm2Paras_old(j) = SetClm2Paras(j)
                SetClm3Para_old(j) = SetClm3Para(j)
                SetClm4Para_old(j) = SetClm4Para(j)
                SetClm4Paras_old(j) = SetClm4Paras(j)
                SetClm45Para_old(j) = SetClm45Para(j)
                SetClm5Para_old(j) = SetClm5Para(j)
                SetClm6Para_old(j) = SetClm6Para(j)
            Next j

            '_΄²Έ°έόγΚ±άή΄Μ²έ
            If (i <= Max_Count) Then
                ' Each remaining row takes the snapshot row BlockCnt places earlier. Only rows past
                ' Maxold_Count, the old end of the table, are repainted.
                For j = i To Max_Count
                    SetClm1Para(j) = SetClm1Para_old(j - BlockCnt)
                    SetClm2Para(j) = SetClm2Para_old(j - BlockCnt)
                    SetClm2Paras(j) = SetClm2Paras_old(j - BlockCnt)
                    SetClm3Para(j) = SetClm3Para_old(j - BlockCnt)
                    SetClm4Para(j) = SetClm4Para_old(j - BlockCnt)
                    SetClm4Paras(j) = SetClm4Paras_old(j - BlockCnt)
                    SetClm45Para(j) = SetClm45Para_old(j - BlockCnt)
                    SetClm5Para(j) = SetClm5Para_old(j - BlockCnt)
                    SetClm6Para(j) = SetClm6Para_old(j - BlockCnt)

                    If (j > Maxold_Count) Then
                        '_΄Ηήΰ»²
                        If j = Maxold_Count + 1 Then
                            If SetClm1Para(j) <> vbNullString Then
                                '_΄
                                chk = 0
                                DataGridView1.Rows(j).Cells(0).Value = SetClm5Para(j)
                                DataGridView1.Rows(j).Cells(6).Value = SetClm6Para(j)
                                If SetClm1Para(j) = "RO" Then
                                    SetClm1Para(j) = "RO"
                                    MRORW_No(j) = 1
                                    '0827σΑ±³ΊΫ·
                                    For k = 0 To 6
                                        DataGridView1.Rows(j).Cells(k).Style.BackColor = Color.LightGray
                                    Next k
                                ElseIf SetClm1Para(j) = "RW" Then
                                    SetClm1Para(j) = "RW"
                                    MRORW_No(j) = 0
                                    'σΑ±³ΊΫ·
                                    For k = 0 To 6
                                        DataGridView1.Rows(j).Cells(k).Style.BackColor = Color.White
                                    Next k
                                Else
                                    SetClm1Para(j) = vbNullString
                                    MRORW_No(j) = 0
                                End If
                                DataGridView1.Rows(j).Cells(1).Value = SetClm1Para(j)
                            End If
                        ElseIf SetClm1Para(Maxold_Count) <> vbNullString Then
                            chk = chk + 1
                            '_΄
                            If chk = BlockCnt Then
                                DataGridView1.Rows(j).Cells(0).Value = SetClm5Para(j)
                                If SetClm1Para(j) = "RO" Then
                                    SetClm1Para(j) = "RO"
                                    MRORW_No(j) = 1
                                    '0827σΑ±³ΊΫ·
                                    For k = 0 To 6
                                        DataGridView1.Rows(j).Cells(k).Style.BackColor = Color.LightGray
                                    Next k
                                ElseIf SetClm1Para(j) = "RW" Then
                                    SetClm1Para(j) = "RW"
                                    MRORW_No(j) = 0
                                    'σΑ±³ΊΫ·
                                    For k = 0 To 6
                                        DataGridView1.Rows(j).Cells(k).Style.BackColor = Color.White
                                    Next k
                                Else
                                    SetClm1Para(j) = vbNullString
                                    MRORW_No(j) = 0
                                End If
                                DataGridView1.Rows(j).Cells(1).Value = SetClm1Para(j)
                                chk = 0
                            Else
                                DataGridView1.Rows(j).Cells(0).Value = SetClm5Para(j)
                                If SetClm1Para(j) = "RO" Then
                                    SetClm1Para(j) = "RO"
                                    MRORW_No(j) = 1
                                ElseIf SetClm1Para(j) = "RW" Then
                                    SetClm1Para(j) = "RW"
                                    MRORW_No(j) = 0
                                Else
                                    SetClm1Para(j) = vbNullString
                                    MRORW_No(j) = 0
                                End If
                                'Φ²Έ°έ
                                If SetClm1Para(j) <> vbNullString Then
                                    For k = 0 To 6
                                        DataGridView1.Rows(j).Cells(k).Style.BackColor = Color.LightBlue
                                        DataGridView1.Rows(j).Cells(k).ReadOnly = True
                                    Next k
                                End If
                            End If

                        End If
                    End If
                Next j
            End If
        Else
            ' One grid row is inserted, pushing the later grid rows down. The loop below rebuilds
            ' all arrays from the first snapshot to match.
            DataGridView1.Rows.Insert(InRow)

            If (Max_Count > -1) Or (Max_Count < 500) Then
                Maxold_Count = Max_Count
                Max_Count = Max_Count + 1
            End If

            ' Rows before InRow keep their snapshot values. Row InRow keeps its old columns 1 and
            ' 5 and has the rest emptied. Each later row takes the snapshot row one above, so with
            ' InRow 2, row 3 gets old row 2.
            For j = 0 To Max_Count
                If j = InRow Then
                    SetClm1Para(j) = SetClm1Para_old(j)
                    SetClm2Para(j) = vbNullString
                    SetClm2Paras(j) = vbNullString
                    SetClm3Para(j) = vbNullString
                    SetClm4Para(j) = vbNullString
                    SetClm4Paras(j) = vbNullString
                    SetClm45Para(j) = vbNullString
                    SetClm5Para(j) = SetClm5Para_old(j)
                    SetClm6Para(j) = vbNullString
                ElseIf j > InRow Then
                    SetClm1Para(j) = SetClm1Para_old(j - 1)
                    SetClm2Para(j) = SetClm2Para_old(j - 1)
                    SetClm2Paras(j) = SetClm2Paras_old(j - 1)
                    SetClm3Para(j) = SetClm3Para_old(j - 1)
                    SetClm4Para(j) = SetClm4Para_old(j - 1)
                    SetClm4Paras(j) = SetClm4Paras_old(j - 1)
                    SetClm45Para(j) = SetClm45Para_old(j - 1)
                    SetClm5Para(j) = SetClm5Para_old(j - 1)
                    SetClm6Para(j) = SetClm6Para_old(j - 1)
                Else
                    SetClm1Para(j) = SetClm1Para_old(j)
                    SetClm2Para(j) = SetClm2Para_old(j)
                    SetClm2Paras(j) = SetClm2Paras_old(j)
                    SetClm3Para(j) = SetClm3Para_old(j)
                    SetClm4Para(j) = SetClm4Para_old(j)
                    SetClm4Paras(j) = SetClm4Paras_old(j)
                    SetClm45Para(j) = SetClm45Para_old(j)
                    SetClm5Para(j) = SetClm5Para_old(j)
                    SetClm6Para(j) = SetClm6Para_old(j)
                End If

                DataGridView1.Rows(j).Cells(0).Value = SetClm5Para(j)
                ' Here only cells 0 to 5 are recolored, unlike the seven cells in the ASimate
                ' path. Any other non-empty type becomes "--" with MRORW_No 2 and no color change.
                ' An empty type leaves MRORW_No and cell 1 untouched.
                If SetClm1Para(j) = "RO" Then
                    MRORW_No(j) = 1
                    DataGridView1.Rows(j).Cells(1).Value = SetClm1Para(j)
                    For i = 0 To 5
                        DataGridView1.Rows(j).Cells(i).Style.BackColor = Color.LightGray
                    Next i
                ElseIf SetClm1Para(j) = "RW" Then
                    MRORW_No(j) = 0
                    DataGridView1.Rows(j).Cells(1).Value = SetClm1Para(j)
                    For i = 0 To 5
                        DataGridView1.Rows(j).Cells(i).Style.BackColor = Color.White
                    Next i
                ElseIf SetClm1Para(j) <> vbNullString Then
                    SetClm1Para(j) = "--"
                    MRORW_No(j) = 2
                    DataGridView1.Rows(j).Cells(1).Value = SetClm1Para(j)
                End If

                DataGridView1.Rows(j).Cells(4).Value = SetClm2Para(j)
                ' AB fills cells 2, 3 and 5 from SetClm4Para, SetClm45Para and SetClm3Para, and
                ' AnyWire fills only cell 2. Every other type recomputes column 5 as a 20-wide
                ' range label and column 3 as 2 + j.
                Select Case ComType
                    Case Hedar.TYPE.AB
                        DataGridView1.Rows(j).Cells(2).Value = SetClm4Para(j)
                        DataGridView1.Rows(j).Cells(3).Value = SetClm45Para(j)
                        DataGridView1.Rows(j).Cells(5).Value = SetClm3Para(j)
                    Case Hedar.TYPE.AnyWire
                        DataGridView1.Rows(j).Cells(2).Value = SetClm4Para(j)
                    Case Else
                        If TxtSysNo2.Text = vbNullString Then
                            SetClm5Para(j) = vbNullString
                        Else
                            ' With TxtSysNo2 "100", row 0 gives "100", then msg099, then "119",
                            ' using the text as typed. Row 3 gives 160 and 179, with msg099
                            ' between. An empty text clears SetClm5Para but leaves cell 0 as set
                            ' above.
                            If j = 0 Then
                                tmp = Val(TxtSysNo2.Text) + 19
                                SetCode = TxtSysNo2.Text & My.Resources.msg099 & VB.Format(tmp)
                            Else
                                tmp = Val(TxtSysNo2.Text) + 20 * j
                                SetCode = VB.Format(tmp) & My.Resources.msg099 & VB.Format(tmp + 19)
                            End If
                            SetClm5Para(j) = SetCode
                            DataGridView1.Rows(j).Cells(0).Value = SetClm5Para(j)
                        End If
                        ' Column 3 is the row index plus 2, so row 0 gets "2" and row 5 gets "7".
                        SetClm3Para(j) = VB.Format(2 + j)
                        DataGridView1.Rows(j).Cells(5).Value = SetClm3Para(j)
                End Select
            Next j
        End If

        ' When Insert_Selectflg is set, the 1-based row headers are renumbered and only the
        ' inserted row's cell 0 is blanked; the arrays are left as built above. DoEvents on each
        ' row lets the form process pending messages during the loop.
        If Insert_Selectflg Then
            For j = 0 To Max_Count
                DataGridView1.Rows(j).HeaderCell.Value = (j + 1).ToString
                If j = InRow Then
                    DataGridView1.Rows(j).Cells(0).Value = vbNullString
                End If
                System.Windows.Forms.Application.DoEvents()
            Next j
        Else
            ' Otherwise column 5 is renumbered consecutively as Val(TxtSysNo2) + j, replacing any
            ' range label or block numbering set above. With text "100", rows 0, 1 and 2 become
            ' "100", "101" and "102".
            For j = 0 To Max_Count
                DataGridView1.Rows(j).HeaderCell.Value = (j + 1).ToString
                If j = 0 Then
                    sumcnt = Val(TxtSysNo2.Text)
                Else
                    sumcnt = Val(TxtSysNo2.Text) + j
                End If
                SetClm5Para(j) = VB.Format(sumcnt)

                DataGridView1.Rows(j).Cells(0).Value = SetClm5Para(j)
                System.Windows.Forms.Application.DoEvents()
            Next j
        End If
        ' Exit Sub keeps normal completion from falling into the error label below.
        Exit Sub
SetError:
        ' Resume Next returns to the statement after the one that failed, which is how every error
        ' in this method is skipped.
        Resume Next
    End Sub
End Class
