' Deletes and copies blocks of rows in DataGridView1 while keeping a set of parallel per-row
' arrays on Hedar in step with the grid. The delete handler reads the selection into
' Hedar.StartNo, EndNo and InRow and snapshots every entry into the matching _old arrays. For the
' ASimate type it then hands off to Data_Del; for other types it removes the selected rows itself.
' Both paths remove grid rows from the bottom up, shift later array entries up by the number
' removed, shrink Max_Count and Maxold_Count, renumber the row headers and clear array slots past
' the new end up to index 499. The copy handler fills the _old arrays with only the selected span,
' moved down to start at slot 0, and Data_Del depends on the selection fields its caller has just
' set on the shared Hedar state.
Partial Public Class MainDisp
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Deletes the selected rows after a yes/no confirmation. With ComType ASimate the checks here
   ''' run first and Data_Del removes a whole block. With any other type this method removes SelRows
   ''' rows ending at EndNo itself, and also adjusts DataItem_No and the address text in
   ''' SubDisp_Set.TxtDataNo5.
   ''' </summary>
   Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click

      ' Amount subtracted from the numeric part of the TxtDataNo5 address after a delete.
      Const ConKonBYTE As Integer = 1
      Dim tmp_value1 As String
      Dim tmp_addres_cnt As Integer
      Dim addres_cnt As Integer
      Dim i As Integer
      Dim SelRows As Integer
      Dim EndSelect As Integer
      Dim Msg As String
      Dim Response As String

      Dim boFirstFlag As Boolean
      Dim objRow As DataGridViewRow

      'Selection (Trim)&&Del開始
      Hedar.StartNo = 0
      Hedar.EndNo = 0
      Hedar.BackupNo = 0
      boFirstFlag = False
      ' The first row enumerated sets EndNo, and also StartNo for ASimate; each later row
      ' overwrites StartNo, so StartNo ends as the last row enumerated. For other types a single
      ' selected row leaves StartNo at 0, which the non-ASimate path never reads.
      For Each objRow In DataGridView1.SelectedRows
         If boFirstFlag = False Then
            Hedar.EndNo = objRow.Index
            If Hedar.ComType = Hedar.TYPE.ASimate Then
               Hedar.StartNo = objRow.Index
            End If
            boFirstFlag = True
         Else
            Hedar.StartNo = objRow.Index
         End If

      Next

      ' Orders the pair so StartNo is not above EndNo; BackupNo serves only as the swap temporary.
      If Hedar.EndNo < Hedar.StartNo Then
         Hedar.BackupNo = Hedar.EndNo
         Hedar.EndNo = Hedar.StartNo
         Hedar.StartNo = Hedar.BackupNo
      End If
      Hedar.InRow = Hedar.EndNo

      boFirstFlag = False
      ' SelRows counts the selected rows. EndSelect is that count minus one, the distance from the
      ' bottom of the deleted span to its top, and stays 0 when nothing is selected.
      SelRows = DataGridView1.Rows.GetRowCount(DataGridViewElementStates.Selected)
      If SelRows <> 0 Then
         EndSelect = SelRows - 1
      End If
      ' A selection ending at row 0 while Max_Count is 0 shows msg122 and deletes nothing.
      If Hedar.InRow = 0 And Hedar.Max_Count = 0 Then
         Msg = My.Resources.msg122
         MsgBox(Msg)
         Exit Sub
      End If
      ' For ASimate, the block length held in SetClm6Para at the selected row is read as a number
      ' and must not exceed Max_Count.
      If Hedar.ComType = Hedar.TYPE.ASimate Then
         If Val(Hedar.SetClm6Para(Hedar.InRow)) > Hedar.Max_Count Then
            Msg = My.Resources.msg122
            MsgBox(Msg)
            Exit Sub
         End If
      End If

      ' Snapshots every entry from 0 to Max_Count into the _old arrays at the same index. This
      ' runs before the checks and the confirmation below, so the _old contents are replaced even
      ' when the delete is then refused or declined.
      For addres_cnt = 0 To Hedar.Max_Count
         Hedar.SetClm1Para_old(addres_cnt) = Hedar.SetClm1Para(addres_cnt)
         Hedar.SetClm2Para_old(addres_cnt) = Hedar.SetClm2Para(addres_cnt)
         Hedar.SetClm2Paras_old(addres_cnt) = Hedar.SetClm2Paras(addres_cnt)
         Hedar.SetClm3Para_old(addres_cnt) = Hedar.SetClm3Para(addres_cnt)
         Hedar.SetClm4Para_old(addres_cnt) = Hedar.SetClm4Para(addres_cnt)
         Hedar.SetClm4Paras_old(addres_cnt) = Hedar.SetClm4Paras(addres_cnt)
         Hedar.SetClm45Para_old(addres_cnt) = Hedar.SetClm45Para(addres_cnt)

         ' For SE and Contal the column-5 snapshot comes from the first cell of that grid row, so
         ' the grid must hold at least Max_Count + 1 rows here.
         Select Case Hedar.ComType
            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
               Hedar.SetClm5Para_old(addres_cnt) = DataGridView1.Rows(addres_cnt).Cells(0).Value
            Case Else
               Hedar.SetClm5Para_old(addres_cnt) = Hedar.SetClm5Para(addres_cnt)
         End Select

         Hedar.SetClm6Para_old(addres_cnt) = Hedar.SetClm6Para(addres_cnt)
         Hedar.MRORW_No_old(addres_cnt) = Hedar.MRORW_No(addres_cnt)
         Hedar.MType_No_old(addres_cnt) = Hedar.MType_No(addres_cnt)
         Hedar.MKiki_No_old(addres_cnt) = Hedar.MKiki_No(addres_cnt)
         Hedar.MKiki_SubNo_old(addres_cnt) = Hedar.MKiki_SubNo(addres_cnt)
         Hedar.MDataItem_No_old(addres_cnt) = Hedar.MDataItem_No(addres_cnt)
         Hedar.Talvilio_flg_old(addres_cnt) = Hedar.Talvilio_flg(addres_cnt)
      Next
      Select Case Hedar.ComType
         Case Hedar.TYPE.ASimate   'インターロック

            ' A read-only second cell (msg017) or an empty third cell (msg127) on the selected row
            ' stops the delete before Data_Del asks for confirmation.
            If DataGridView1.Rows(Hedar.InRow).Cells(1).ReadOnly Then
               Msg = My.Resources.msg017
               MsgBox(Msg)
               Exit Sub
            End If

            If DataGridView1.Rows(Hedar.InRow).Cells(2).Value = Nothing Then
               Msg = My.Resources.msg127
               MsgBox(Msg)
               Exit Sub
            End If

            Call Data_Del()
         Case Else
            Beep()

            Msg = My.Resources.msg066
            Response = MsgBox(Msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If Response = vbYes Then

               If DataGridView1.Rows.Count <= 0 Then
                  MsgBox(My.Resources.errmsg001)
                  Exit Sub
               End If

               ' Removes the SelRows consecutive rows ending at EndNo. With EndNo 7 and three
               ' selected rows, EndSelect is 2, SelectClm is 5, and rows 7, 6 and 5 go. Removing
               ' from the bottom keeps each RemoveAt index pointing at the intended row.
               Hedar.InRow = Hedar.EndNo
               Hedar.SelectClm = Hedar.InRow - EndSelect

               For addres_cnt = Hedar.InRow To Hedar.SelectClm Step -1
                  DataGridView1.Rows.RemoveAt(addres_cnt)
               Next

               ' When the span ended at Max_Count there is nothing below it to move; otherwise
               ' every later entry moves up SelRows slots, over the deleted ones.
               If Hedar.InRow <> Hedar.Max_Count Then
                  For addres_cnt = Hedar.InRow + 1 To Hedar.Max_Count
                     ' Column 5 always moves. If column 1 is empty or "--", the other columns at
                     ' the destination are cleared instead of copied. With SelRows 3, entries 8
                     ' and 9 land in slots 5 and 6.
                     Hedar.SetClm5Para(addres_cnt - SelRows) = Hedar.SetClm5Para(addres_cnt)
                     If Hedar.SetClm1Para(addres_cnt) = Nothing Or Hedar.SetClm1Para(addres_cnt) = "--" Then
                        Hedar.SetClm1Para(addres_cnt - SelRows) = Nothing
                        Hedar.SetClm2Paras(addres_cnt - SelRows) = Nothing
                        Hedar.SetClm2Para(addres_cnt - SelRows) = Nothing
                        Hedar.SetClm3Para(addres_cnt - SelRows) = Nothing
                        Hedar.SetClm4Paras(addres_cnt - SelRows) = Nothing
                        Hedar.SetClm4Para(addres_cnt - SelRows) = Nothing
                        Hedar.SetClm45Para(addres_cnt - SelRows) = Nothing
                        Hedar.SetClm6Para(addres_cnt - SelRows) = Nothing
                     Else
                        Hedar.SetClm1Para(addres_cnt - SelRows) = Hedar.SetClm1Para(addres_cnt)
                        Hedar.SetClm2Paras(addres_cnt - SelRows) = Hedar.SetClm2Paras(addres_cnt)
                        Hedar.SetClm2Para(addres_cnt - SelRows) = Hedar.SetClm2Para(addres_cnt)
                        Hedar.SetClm3Para(addres_cnt - SelRows) = Hedar.SetClm3Para(addres_cnt)
                        Hedar.SetClm4Paras(addres_cnt - SelRows) = Hedar.SetClm4Paras(addres_cnt)
                        Hedar.SetClm4Para(addres_cnt - SelRows) = Hedar.SetClm4Para(addres_cnt)
                        Hedar.SetClm45Para(addres_cnt - SelRows) = Hedar.SetClm45Para(addres_cnt)
                        Hedar.SetClm6Para(addres_cnt - SelRows) = Hedar.SetClm6Para(addres_cnt)
                     End If

                     'Main Sheet movement
                     'FY2019-B-1-VenusI/O定数PLC番地自動設定
                     Hedar.MRORW_No(addres_cnt - SelRows) = Hedar.MRORW_No(addres_cnt)
                     ' Like MRORW_No above, these move for every entry, whatever column 1 holds.
                     Hedar.MType_No(addres_cnt - SelRows) = Hedar.MType_No(addres_cnt)
                     Hedar.MKiki_No(addres_cnt - SelRows) = Hedar.MKiki_No(addres_cnt)
                     Hedar.MKiki_SubNo(addres_cnt - SelRows) = Hedar.MKiki_SubNo(addres_cnt)
                     Hedar.MDataItem_No(addres_cnt - SelRows) = Hedar.MDataItem_No(addres_cnt)
                     Hedar.Talvilio_flg(addres_cnt - SelRows) = Hedar.Talvilio_flg(addres_cnt)


                  Next
               End If

               '上段の場合収 データナンバー最後の番号を消す
               If Hedar.InRow <> 0 Then
                  ' When the deleted span did not end at row 0, DataItem_No drops by one (not
                  ' below 0) and the address in TxtDataNo5 is stepped back by ConKonBYTE.
                  Hedar.DataItem_No = Hedar.DataItem_No - 1
                  If Hedar.DataItem_No < 0 Then
                     Hedar.DataItem_No = 0
                  End If
                  ' Splits the text character by character: digits are joined into PLC_Addres2 and
                  ' every other character into PLC_Addres1, whatever their positions. "AB12" gives
                  ' "AB" and "12"; 12 - 1 is 11, kept as a string in PLC_Addres_Old, and the box
                  ' becomes "AB11". With no text, the box is set to Nothing.
                  tmp_addres_cnt = SubDisp_Set.TxtDataNo5.Text.Length
                  Hedar.PLC_Addres1 = Nothing
                  Hedar.PLC_Addres2 = Nothing
                  If tmp_addres_cnt <> 0 Then
                     For addres_cnt = 0 To tmp_addres_cnt - 1
                        tmp_value1 = SubDisp_Set.TxtDataNo5.Text.Substring(addres_cnt, 1)
                        Select Case tmp_value1
                           Case "0" To "9"
                              Hedar.PLC_Addres2 = Hedar.PLC_Addres2 & tmp_value1
                           Case Else
                              Hedar.PLC_Addres1 = Hedar.PLC_Addres1 & tmp_value1
                        End Select
                     Next
                     Hedar.PLC_Addres2_No = Val(Hedar.PLC_Addres2) - ConKonBYTE
                     Hedar.PLC_Addres_Old = CStr(Hedar.PLC_Addres2_No)

                     SubDisp_Set.TxtDataNo5.Text = Hedar.PLC_Addres1 & Format(Hedar.PLC_Addres2_No, "")
                  Else
                     SubDisp_Set.TxtDataNo5.Text = Nothing
                  End If
               ElseIf Hedar.Max_Count - 1 <= 0 Then
                  SubDisp_Set.TxtDataNo2.Text = Nothing
                  SubDisp_Set.TxtDataNo3.Text = Nothing
                  SubDisp_Set.TxtDataNo5.Text = Nothing
                  SubDisp_Set.TxtDataNo6.Text = Nothing

                  Hedar.Type_No = 0
                  Hedar.Kiki_No = 0
                  Hedar.Kiki_SubNo = 0
                  Hedar.DataItem_No = 0

               Else
                  ' Otherwise only DataItem_No is stepped back, floored at 0.
                  Hedar.DataItem_No = Hedar.DataItem_No - 1
                  If Hedar.DataItem_No < 0 Then
                     Hedar.DataItem_No = 0
                  End If
               End If

               ' Refits the header column, then fixes it at 50, and keeps the first six columns
               ' unsortable; sorting would reorder grid rows away from the array indices they
               ' share.
               DataGridView1.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
               DataGridView1.RowHeadersWidth = 50
               For addres_cnt = 0 To 5
                  DataGridView1.Columns(addres_cnt).SortMode = DataGridViewColumnSortMode.NotSortable
               Next

               ' Both counts shrink by the rows removed and are floored at 0; a negative Max_Count
               ' also zeroes Maxold_Count.
               Hedar.Max_Count = Hedar.Max_Count - SelRows
               Hedar.Maxold_Count = Hedar.Maxold_Count - SelRows
               If Hedar.Max_Count < 0 Then
                  Hedar.Max_Count = 0
                  Hedar.Maxold_Count = 0
               ElseIf Hedar.Maxold_Count < 0 Then
                  Hedar.Maxold_Count = 0
               End If

               ' Renumbers headers 1-based, yielding to the message loop after each row. When
               ' Max_Count ends at 0, neither the renumbering nor the tail clearing runs.
               If Hedar.Max_Count <> 0 Then
                  For addres_cnt = 0 To Hedar.Max_Count
                     DataGridView1.Rows(addres_cnt).HeaderCell.Value = (addres_cnt + 1).ToString
                     System.Windows.Forms.Application.DoEvents()  '画面を更新
                  Next
                  ' A For loop leaves its counter one past the end, so clearing starts at
                  ' Max_Count + 1 and runs to 499, the last slot the arrays are treated as having.
                  For i = addres_cnt To 499
                     Hedar.SetClm1Para(i) = Nothing
                     Hedar.SetClm2Paras(i) = Nothing
                     Hedar.SetClm2Para(i) = Nothing
                     Hedar.SetClm3Para(i) = Nothing
                     Hedar.SetClm4Paras(i) = Nothing
                     Hedar.SetClm4Para(i) = Nothing
                     Hedar.SetClm45Para(i) = Nothing
                     Hedar.SetClm5Para(i) = Nothing
                     Hedar.SetClm6Para(i) = Nothing

                     'FY2019-B-1-VenusI/O定数PLC番地自動設定
                     Hedar.MRORW_No(i) = 0
                     Hedar.MType_No(i) = 0
                     Hedar.MKiki_No(i) = 0
                     Hedar.MKiki_SubNo(i) = 0
                     Hedar.MDataItem_No(i) = 0
                     Hedar.Talvilio_flg(i) = 0

                  Next
               End If

            End If


      End Select

   End Sub


   ''' <summary>
   ''' Removes a whole block for the ASimate type after a yes/no confirmation, using StartNo, EndNo
   ''' and InRow as left by ToolStripMenuItem4_Click; SetClm6Para at InRow gives the block length.
   ''' It then shifts the arrays, shrinks the counts and renumbers as the caller's other path does,
   ''' but by SelectClm rather than by the selected-row count.
   ''' </summary>
   Private Sub Data_Del()
      Dim addres_cnt As Integer
      Dim for_cnt As Integer
      Dim ExRows As Boolean

      Dim Msg As String
      Dim Response As String

      Beep()

      Msg = My.Resources.msg066
      Response = MsgBox(Msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
      If Response = vbYes Then

         ' An empty grid shows errmsg001 and stops.
         If DataGridView1.Rows.Count <= 0 Then
            MsgBox(My.Resources.errmsg001)
            Exit Sub
         End If
         'Interlock Line 単位削除
         If Hedar.StartNo <> Hedar.EndNo Then
            ExRows = False
            ' For a multi-row selection, the span runs on to the end of the last selected row's
            ' block of Val(SetClm6Para) rows. StartNo 2, EndNo 4 and "3" give SelectClm 5 and a
            ' new EndNo of 6.
            Hedar.SelectClm = Hedar.EndNo - Hedar.StartNo + Val(Hedar.SetClm6Para(Hedar.InRow))
            Hedar.EndNo = Hedar.StartNo + (Hedar.SelectClm - 1)

         Else
            ' A single selected row removes just its own block: StartNo 4 with "3" gives SelectClm
            ' 3 and EndNo 6, so rows 4 to 6 go.
            ExRows = True
            Hedar.SelectClm = Val(Hedar.SetClm6Para(Hedar.InRow))

            Hedar.EndNo = Hedar.StartNo + (Hedar.SelectClm - 1)
         End If

         ' InRow now marks the last row to remove, so InRow - StartNo + 1 equals SelectClm.
         Hedar.InRow = Hedar.EndNo

         ' An empty block length at the new end is filled from the slot above it.
         If Hedar.SetClm6Para(Hedar.InRow) = Nothing Then
            Hedar.SetClm6Para(Hedar.InRow) = Hedar.SetClm6Para(Hedar.InRow - 1)
         End If
         ' StartNo is floored at 0 before the removal loop.
         If Hedar.StartNo < 0 Then
            Hedar.StartNo = 0
         End If

         ' Removal runs bottom-up so each remaining index still names the intended row.
         For addres_cnt = Hedar.InRow To Hedar.StartNo Step -1
            DataGridView1.Rows.RemoveAt(addres_cnt)
         Next

         ' Entries after the removed block move up; nothing moves when the block ended at
         ' Max_Count.
         If Hedar.InRow <> Hedar.Max_Count Then
            For addres_cnt = Hedar.InRow + 1 To Hedar.Max_Count
               ' Either delete shifts later entries up SelectClm slots, the number of rows removed.
               If ExRows = True Then
                  ' Column 5 always moves; an empty or "--" column 1 clears the other destination
                  ' columns instead of copying them.
                  Hedar.SetClm5Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm5Para(addres_cnt)
                  If Hedar.SetClm1Para(addres_cnt) = Nothing Or Hedar.SetClm1Para(addres_cnt) = "--" Then
                     Hedar.SetClm1Para(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm2Paras(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm2Para(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm3Para(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm4Paras(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm4Para(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm45Para(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm6Para(addres_cnt - Hedar.SelectClm) = Nothing

                  Else
                     Hedar.SetClm1Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm1Para(addres_cnt)
                     Hedar.SetClm2Paras(addres_cnt - Hedar.SelectClm) = Hedar.SetClm2Paras(addres_cnt)
                     Hedar.SetClm2Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm2Para(addres_cnt)
                     Hedar.SetClm3Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm3Para(addres_cnt)
                     Hedar.SetClm4Paras(addres_cnt - Hedar.SelectClm) = Hedar.SetClm4Paras(addres_cnt)
                     Hedar.SetClm4Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm4Para(addres_cnt)
                     Hedar.SetClm45Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm45Para(addres_cnt)
                     Hedar.SetClm6Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm6Para(addres_cnt)
                  End If

                  'FY2019-B-1-VenusI/O定数PLC番地自動設定
                  Hedar.MRORW_No(addres_cnt - Hedar.SelectClm) = Hedar.MRORW_No(addres_cnt)
                  Hedar.MType_No(addres_cnt - Hedar.SelectClm) = Hedar.MType_No(addres_cnt)
                  Hedar.MKiki_No(addres_cnt - Hedar.SelectClm) = Hedar.MKiki_No(addres_cnt)
                  Hedar.MKiki_SubNo(addres_cnt - Hedar.SelectClm) = Hedar.MKiki_SubNo(addres_cnt)
                  Hedar.MDataItem_No(addres_cnt - Hedar.SelectClm) = Hedar.MDataItem_No(addres_cnt)
                  Hedar.Talvilio_flg(addres_cnt - Hedar.SelectClm) = Hedar.Talvilio_flg(addres_cnt)

               Else
                  Hedar.SetClm5Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm5Para(addres_cnt)
                  If Hedar.SetClm1Para(addres_cnt) = Nothing Or Hedar.SetClm1Para(addres_cnt) = "--" Then
                     Hedar.SetClm1Para(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm2Paras(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm2Para(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm3Para(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm4Paras(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm4Para(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm45Para(addres_cnt - Hedar.SelectClm) = Nothing
                     Hedar.SetClm6Para(addres_cnt - Hedar.SelectClm) = Nothing

                  Else
                     Hedar.SetClm1Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm1Para(addres_cnt)
                     Hedar.SetClm2Paras(addres_cnt - Hedar.SelectClm) = Hedar.SetClm2Paras(addres_cnt)
                     Hedar.SetClm2Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm2Para(addres_cnt)
                     Hedar.SetClm3Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm3Para(addres_cnt)
                     Hedar.SetClm4Paras(addres_cnt - Hedar.SelectClm) = Hedar.SetClm4Paras(addres_cnt)
                     Hedar.SetClm4Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm4Para(addres_cnt)
                     Hedar.SetClm45Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm45Para(addres_cnt)
                     Hedar.SetClm6Para(addres_cnt - Hedar.SelectClm) = Hedar.SetClm6Para(addres_cnt)
                  End If

                  'FY2019-B-1-VenusI/O定数PLC番地自動設定
                  Hedar.MRORW_No(addres_cnt - Hedar.SelectClm) = Hedar.MRORW_No(addres_cnt)
                  Hedar.MType_No(addres_cnt - Hedar.SelectClm) = Hedar.MType_No(addres_cnt)
                  Hedar.MKiki_No(addres_cnt - Hedar.SelectClm) = Hedar.MKiki_No(addres_cnt)
                  Hedar.MKiki_SubNo(addres_cnt - Hedar.SelectClm) = Hedar.MKiki_SubNo(addres_cnt)
                  Hedar.MDataItem_No(addres_cnt - Hedar.SelectClm) = Hedar.MDataItem_No(addres_cnt)
                  Hedar.Talvilio_flg(addres_cnt - Hedar.SelectClm) = Hedar.Talvilio_flg(addres_cnt)

               End If

            Next

         End If

         ' Same header sizing and sort lock as the caller's own delete path.
         DataGridView1.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
         DataGridView1.RowHeadersWidth = 50
         For addres_cnt = 0 To 5
            DataGridView1.Columns(addres_cnt).SortMode = DataGridViewColumnSortMode.NotSortable
         Next

         ' Counts shrink by SelectClm, the number of grid rows removed, and are floored at 0.
         Hedar.Max_Count = Hedar.Max_Count - Hedar.SelectClm
         Hedar.Maxold_Count = Hedar.Maxold_Count - Hedar.SelectClm
         If Hedar.Max_Count < 0 Then
            Hedar.Max_Count = 0
            Hedar.Maxold_Count = 0
         ElseIf Hedar.Maxold_Count < 0 Then
            Hedar.Maxold_Count = 0
         End If

         If Hedar.Max_Count <> 0 Then
            For addres_cnt = 0 To Hedar.Max_Count
               DataGridView1.Rows(addres_cnt).HeaderCell.Value = (addres_cnt + 1).ToString
               System.Windows.Forms.Application.DoEvents()  '画面を更新
            Next
            ' for_cnt starts at Max_Count + 1, where addres_cnt left the loop above. Slots up to
            ' 499 are blanked and the numeric arrays zeroed.
            For for_cnt = addres_cnt To 499
               Hedar.SetClm1Para(for_cnt) = Nothing
               Hedar.SetClm2Paras(for_cnt) = Nothing
               Hedar.SetClm2Para(for_cnt) = Nothing
               Hedar.SetClm3Para(for_cnt) = Nothing
               Hedar.SetClm4Paras(for_cnt) = Nothing
               Hedar.SetClm4Para(for_cnt) = Nothing
               Hedar.SetClm45Para(for_cnt) = Nothing
               Hedar.SetClm5Para(for_cnt) = Nothing
               Hedar.SetClm6Para(for_cnt) = Nothing

               'FY2019-B-1-VenusI/O定数PLC番地自動設定
               Hedar.MRORW_No(for_cnt) = 0
               Hedar.MType_No(for_cnt) = 0
               Hedar.MKiki_No(for_cnt) = 0
               Hedar.MKiki_SubNo(for_cnt) = 0
               Hedar.MDataItem_No(for_cnt) = 0
               Hedar.Talvilio_flg(for_cnt) = 0

            Next
         End If

      End If

   End Sub


   ''' <summary>
   ''' Copies the selected span of entries into the _old arrays with StartNo at slot 0, without
   ''' changing the grid.
   ''' </summary>
   Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click

      Dim addres_cnt As Short

      Dim boFirstFlag As Boolean
      Dim objRow As DataGridViewRow

      'Selection (Trim)&&Copy開始
      Hedar.StartNo = 0
      Hedar.EndNo = 0
      Hedar.BackupNo = 0
      boFirstFlag = False
      ' Unlike the delete handler, the first row sets both StartNo and EndNo for every type, so
      ' one selected row gives equal values.
      For Each objRow In DataGridView1.SelectedRows
         If boFirstFlag = False Then
            Hedar.EndNo = objRow.Index
            Hedar.StartNo = objRow.Index
            boFirstFlag = True
         Else
            Hedar.StartNo = objRow.Index
         End If

      Next

      If Hedar.EndNo < Hedar.StartNo Then
         Hedar.BackupNo = Hedar.EndNo
         Hedar.EndNo = Hedar.StartNo
         Hedar.StartNo = Hedar.BackupNo
      End If
      boFirstFlag = False
      ' SelectClm is the inclusive span, so a single selected row copies that row alone.
      Hedar.SelectClm = Hedar.EndNo - Hedar.StartNo + 1
      ' StartNo 3 and EndNo 5 give SelectClm 3, and entries 3, 4 and 5 land in slots 0, 1 and 2.
      ' Slots from SelectClm onward keep whatever they held.
      For addres_cnt = 0 To Hedar.SelectClm - 1
         Hedar.SetClm5Para_old(addres_cnt) = Hedar.SetClm5Para(addres_cnt + Hedar.StartNo)
         ' Column 5 always copies; an empty or "--" column 1 blanks the other copied columns.
         If Hedar.SetClm1Para(addres_cnt + Hedar.StartNo) = Nothing Or Hedar.SetClm1Para(addres_cnt + Hedar.StartNo) = "--" Then
            Hedar.SetClm1Para_old(addres_cnt) = Nothing
            Hedar.SetClm2Paras_old(addres_cnt) = Nothing
            Hedar.SetClm2Para_old(addres_cnt) = Nothing
            Hedar.SetClm3Para_old(addres_cnt) = Nothing
            Hedar.SetClm4Paras_old(addres_cnt) = Nothing
            Hedar.SetClm4Para_old(addres_cnt) = Nothing
            Hedar.SetClm45Para_old(addres_cnt) = Nothing
            Hedar.SetClm6Para_old(addres_cnt) = Nothing
         Else
            Hedar.SetClm1Para_old(addres_cnt) = Hedar.SetClm1Para(addres_cnt + Hedar.StartNo)
            Hedar.SetClm2Paras_old(addres_cnt) = Hedar.SetClm2Paras(addres_cnt + Hedar.StartNo)
            Hedar.SetClm2Para_old(addres_cnt) = Hedar.SetClm2Para(addres_cnt + Hedar.StartNo)
            Hedar.SetClm3Para_old(addres_cnt) = Hedar.SetClm3Para(addres_cnt + Hedar.StartNo)
            Hedar.SetClm4Paras_old(addres_cnt) = Hedar.SetClm4Paras(addres_cnt + Hedar.StartNo)
            Hedar.SetClm4Para_old(addres_cnt) = Hedar.SetClm4Para(addres_cnt + Hedar.StartNo)
            Hedar.SetClm45Para_old(addres_cnt) = Hedar.SetClm45Para(addres_cnt + Hedar.StartNo)
            Hedar.SetClm6Para_old(addres_cnt) = Hedar.SetClm6Para(addres_cnt + Hedar.StartNo)
         End If

         'FY2019-B-1-VenusI/O定数PLC番地自動設定
         Hedar.MRORW_No_old(addres_cnt) = Hedar.MRORW_No(addres_cnt + Hedar.StartNo)
         Hedar.MType_No_old(addres_cnt) = Hedar.MType_No(addres_cnt + Hedar.StartNo)
         Hedar.MKiki_No_old(addres_cnt) = Hedar.MKiki_No(addres_cnt + Hedar.StartNo)
         Hedar.MKiki_SubNo_old(addres_cnt) = Hedar.MKiki_SubNo(addres_cnt + Hedar.StartNo)
         Hedar.MDataItem_No_old(addres_cnt) = Hedar.MDataItem_No(addres_cnt + Hedar.StartNo)
         Hedar.Talvilio_flg_old(addres_cnt) = Hedar.Talvilio_flg(addres_cnt + Hedar.StartNo)
      Next

   End Sub

End Class
