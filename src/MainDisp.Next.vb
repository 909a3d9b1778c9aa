Imports System.ComponentModel
Imports GARVINOR.ClsFunction
Imports GARVINOR.Hedar
Imports GARVINOR.CsvFileUtil
Partial Public Class MainDisp
    Inherits Form

    ''' <summary>
    ''' Advances the wizard by one tab page and prepares the page being entered from the shared
    ''' Hedar fields. Page 1 loads saved settings once and mirrors ComType in the RbtComm radio
    ''' buttons. Page 2 picks the sheet text and shows or hides Chk_PLC and TextBox1. Page 3 checks
    ''' the system number boxes, then rebuilds or refreshes DataGridView1. The last page hides Next.
    ''' StartPara_flg and the _old fields record what the grid was last built from, so a return
    ''' visit with unchanged input only touches row 0 instead of rebuilding every row.
    ''' </summary>
    Private Sub Btn_Next_Click(sender As Object, e As EventArgs) Handles Btn_Next.Click
        ' Any runtime error from here on jumps to Err_Btn_Next_Click, which resumes at the next
        ' statement. A failing statement, such as a Rows(i) index past the last row the grid
        ' holds, is skipped and the rest of the method still runs. No error stops the page change
        ' or reaches the user.
        On Error GoTo Err_Btn_Next_Click
        ' Scratch text for the address ranges built further down. StrText1 holds a whole range.
        ' StrText2 holds a range's end value, or the whole row 0 range in the refresh paths.
        Dim StrText1 As String = Nothing
        Dim StrText2 As String = Nothing
        ' Holds the full stored row 0 address while SetClm5Para(0) is cut to four characters for a
        ' comparison, so the full text can be put back when the address has not changed.
        Dim PLC_data_name As String
        ' Double because Val returns a Double. The limits below are checked on this value before
        ' TextBox1 is rewritten.
        Dim Max_point As Double
        ' Index over SetClm1Para when counting RW and RO rows for manual input.
        Dim FF As Integer

        ' Pages up to and including the next one are shown first, so the next index exists to
        ' select. The Select Case below reads the index after the move, so each Case handles the
        ' page being entered.
        Dim oldi As Integer = TabControl1.SelectedIndex
        ' Every index from 0 to oldi + 1 is passed with True. From page 2, for example, pages 0,
        ' 1, 2 and 3 are all made visible, and page 3 is then selected.
        For i As Integer = 0 To oldi + 1
            _tabPageManager.ChangeTabPageVisible(i, True)
        Next
        ' After this call SelectedIndex already holds oldi + 1. The check below and the Select
        ' Case both read that value.
        TabControl1.SelectTab(oldi + 1)

        ' When RbtPara3 is checked and Read_flg is set, any forward step returns to the first page
        ' instead.
        If TabControl1.SelectedIndex > 0 And RbtPara3.Checked = True And Hedar.Read_flg = True Then  '履歴処理後Line1に1へ戻す
            ' Jumping straight to page 0 skips the Select Case, so Btn_Next and Btn_Back keep the
            ' visibility the previous page gave them.
            TabControl1.SelectedIndex = 0
            ' Page 1 is hidden again only when fewer than two pages remain.
            If TabControl1.TabCount < 2 Then
                _tabPageManager.ChangeTabPageVisible(1, False)
            End If
            ' Nothing below runs on this path, so none of the page 1 to page 3 setup is repeated.
            Exit Sub
        End If

        ' Every Case sets the visibility of Btn_Next and Btn_Back for the page it handles. Cases 1
        ' to 3 also bring that page's controls in line with the Hedar fields.
        Select Case TabControl1.SelectedIndex
            Case 0
                ' The first page has no Back button.
                Btn_Next.Visible = True
                Btn_Back.Visible = False
                'Libel Line1
            Case 1
                ' Page 1 shows both buttons, so the user can go back to page 0.
                Btn_Next.Visible = True
                Btn_Back.Visible = True
                ' FileLoad1 runs only on the first entry to this page. Clearing the flag keeps the
                ' user's later choices on return visits.
                If Hedar.Kidou_Load_flg = True Then
                    ' FileLoad1 runs before ComType is read below, so the radio button chosen
                    ' reflects whatever ComType holds once FileLoad1 returns.
                    FileLoad1() '起動時のみ実行
                    Hedar.Kidou_Load_flg = False
                    ' The radio buttons follow the same resource order used for their captions in
                    ' the load handler and for Label2 on page 2. TYPE.AB goes with csvmsg010,
                    ' ASimate with csvmsg011, AnyWire with csvmsg012, SE with csvmsg013, and any
                    ' other value with csvmsg030.
                    Select Case Hedar.ComType
                        Case Hedar.TYPE.AB
                            RbtComm1.Checked = True
                        Case Hedar.TYPE.ASimate
                            RbtComm2.Checked = True
                        Case Hedar.TYPE.AnyWire
                            RbtComm3.Checked = True
                        Case Hedar.TYPE.SE
                            RbtComm4.Checked = True
                        ' Any ComType above 3, or a negative one, selects RbtComm5.
                        Case Else
                            RbtComm5.Checked = True
                    End Select
                End If
                'Libel Line2
            Case 2
                ' Page 2 shows both buttons.
                Btn_Next.Visible = True
                Btn_Back.Visible = True

                ' The three named protocols build identical Lbl_Sheet2 text for each StartPara
                ' value. Only the Label2 resource differs between them.
                Select Case Hedar.ComType
                    Case Hedar.TYPE.AB
                        Label2.Text = My.Resources.csvmsg010
                        ' StartPara 0 and 1 show the same sheet text. Other values omit the msg075
                        ' and msg114 lines.
                        Select Case Hedar.StartPara
                            Case 0
                                ' vbNewLine is the same CR LF pair as vbCrLf, so this text equals
                                ' what the load handler first puts on Lbl_Sheet2.
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbNewLine & My.Resources.msg109 & vbNewLine & My.Resources.msg110 & vbNewLine & My.Resources.msg111 & vbNewLine & My.Resources.msg112 & vbNewLine & vbNewLine & My.Resources.msg050 & vbNewLine & My.Resources.msg113 & vbNewLine & vbNewLine & My.Resources.msg075 & vbNewLine & My.Resources.msg114 & vbNewLine & vbNewLine & My.Resources.commsg015 & vbNewLine & My.Resources.msg115
                            Case 1
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbNewLine & My.Resources.msg109 & vbNewLine & My.Resources.msg110 & vbNewLine & My.Resources.msg111 & vbNewLine & My.Resources.msg112 & vbNewLine & vbNewLine & My.Resources.msg050 & vbNewLine & My.Resources.msg113 & vbNewLine & vbNewLine & My.Resources.msg075 & vbNewLine & My.Resources.msg114 & vbNewLine & vbNewLine & My.Resources.commsg015 & vbNewLine & My.Resources.msg115
                            Case Else
                                ' The dropped paragraph starts with msg075, the resource also used
                                ' for Chk_PLC's caption, so the sheet stops describing that box.
                                ' For StartPara 2 and 3 the box is also hidden further down.
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbNewLine & My.Resources.msg109 & vbNewLine & My.Resources.msg110 & vbNewLine & My.Resources.msg111 & vbNewLine & My.Resources.msg112 & vbNewLine & vbNewLine & My.Resources.msg050 & vbNewLine & My.Resources.msg113 & vbNewLine & vbNewLine & My.Resources.commsg015 & vbNewLine & My.Resources.msg115
                        End Select
                    Case Hedar.TYPE.ASimate
                        Label2.Text = My.Resources.csvmsg011
                        Select Case Hedar.StartPara
                            Case 0
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbNewLine & My.Resources.msg109 & vbNewLine & My.Resources.msg110 & vbNewLine & My.Resources.msg111 & vbNewLine & My.Resources.msg112 & vbNewLine & vbNewLine & My.Resources.msg050 & vbNewLine & My.Resources.msg113 & vbNewLine & vbNewLine & My.Resources.msg075 & vbNewLine & My.Resources.msg114 & vbNewLine & vbNewLine & My.Resources.commsg015 & vbNewLine & My.Resources.msg115
                            Case 1
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbNewLine & My.Resources.msg109 & vbNewLine & My.Resources.msg110 & vbNewLine & My.Resources.msg111 & vbNewLine & My.Resources.msg112 & vbNewLine & vbNewLine & My.Resources.msg050 & vbNewLine & My.Resources.msg113 & vbNewLine & vbNewLine & My.Resources.msg075 & vbNewLine & My.Resources.msg114 & vbNewLine & vbNewLine & My.Resources.commsg015 & vbNewLine & My.Resources.msg115
                            Case Else
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbNewLine & My.Resources.msg109 & vbNewLine & My.Resources.msg110 & vbNewLine & My.Resources.msg111 & vbNewLine & My.Resources.msg112 & vbNewLine & vbNewLine & My.Resources.msg050 & vbNewLine & My.Resources.msg113 & vbNewLine & vbNewLine & My.Resources.commsg015 & vbNewLine & My.Resources.msg115
                        End Select
                    Case Hedar.TYPE.AnyWire
                        Label2.Text = My.Resources.csvmsg012
                        Select Case Hedar.StartPara
                            Case 0
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbNewLine & My.Resources.msg109 & vbNewLine & My.Resources.msg110 & vbNewLine & My.Resources.msg111 & vbNewLine & My.Resources.msg112 & vbNewLine & vbNewLine & My.Resources.msg050 & vbNewLine & My.Resources.msg113 & vbNewLine & vbNewLine & My.Resources.msg075 & vbNewLine & My.Resources.msg114 & vbNewLine & vbNewLine & My.Resources.commsg015 & vbNewLine & My.Resources.msg115
                            Case 1
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbNewLine & My.Resources.msg109 & vbNewLine & My.Resources.msg110 & vbNewLine & My.Resources.msg111 & vbNewLine & My.Resources.msg112 & vbNewLine & vbNewLine & My.Resources.msg050 & vbNewLine & My.Resources.msg113 & vbNewLine & vbNewLine & My.Resources.msg075 & vbNewLine & My.Resources.msg114 & vbNewLine & vbNewLine & My.Resources.commsg015 & vbNewLine & My.Resources.msg115
                            Case Else
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbNewLine & My.Resources.msg109 & vbNewLine & My.Resources.msg110 & vbNewLine & My.Resources.msg111 & vbNewLine & My.Resources.msg112 & vbNewLine & vbNewLine & My.Resources.msg050 & vbNewLine & My.Resources.msg113 & vbNewLine & vbNewLine & My.Resources.commsg015 & vbNewLine & My.Resources.msg115
                        End Select
                    ' Only ComType 3 sets Lbl_Sheet2 here. Other values change only Label2 and
                    ' leave the sheet text as it was.
                    Case Else
                        ' Hedar.TYPE.SE gets the same shortened sheet text whatever StartPara
                        ' holds. This matches Chk_PLC being hidden for SE in the visibility rule
                        ' below.
                        If Hedar.ComType = Hedar.TYPE.SE Then
                            Label2.Text = My.Resources.csvmsg013
                            Lbl_Sheet2.Text = My.Resources.msg049 & vbNewLine & My.Resources.msg109 & vbNewLine & My.Resources.msg110 & vbNewLine & My.Resources.msg111 & vbNewLine & My.Resources.msg112 & vbNewLine & vbNewLine & My.Resources.msg050 & vbNewLine & My.Resources.msg113 & vbNewLine & vbNewLine & My.Resources.commsg015 & vbNewLine & My.Resources.msg115
                        Else
                            ' Any protocol outside the four named ones changes only Label2, to
                            ' csvmsg030.
                            Label2.Text = My.Resources.csvmsg030
                        End If
                End Select
                ' For StartPara 2 and 3, Chk_PLC and TextBox1 are always hidden. Otherwise they
                ' are hidden for ComType 3 and 4.
                Select Case Hedar.StartPara
                    Case 2, 3
                        ' These are hidden without any check of ComType. Only the Case Else paths
                        ' below show them again, and only for protocols other than SE and Contal.
                        Chk_PLC.Visible = False
                        TextBox1.Visible = False
                    Case Else
                        ' When neither the protocol nor StartPara_flg changed, the visibility of
                        ' Chk_PLC and TextBox1 stays as the last visit left it.
                        If Hedar.ComType <> Hedar.ComType_old Then
                            ' In this handler ComType_old is written only at the end of the page 3
                            ' build for a changed protocol. On page 2, therefore, this compares
                            ' with the protocol the grid was last built for, not the one seen on
                            ' the previous visit.
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    Chk_PLC.Visible = False
                                    TextBox1.Visible = False
                                Case Else
                                    ' Every protocol other than SE and Contal shows both controls,
                                    ' so the user can tick Chk_PLC and type a row count in
                                    ' TextBox1.
                                    Chk_PLC.Visible = True
                                    TextBox1.Visible = True
                            End Select
                        Else
                            ' With the protocol unchanged, a pending rebuild request still applies
                            ' the same visibility rule as a protocol change. The controls then
                            ' match ComType before page 3 rebuilds the grid.
                            If Hedar.StartPara_flg = True Then
                                Select Case Hedar.ComType
                                    Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                        Chk_PLC.Visible = False
                                        TextBox1.Visible = False
                                    Case Else
                                        Chk_PLC.Visible = True
                                        TextBox1.Visible = True
                                End Select
                            End If
                        End If
                End Select

                'Libel Line3
            Case 3
                'DataGrid作成
                Max_point = Val(TextBox1.Text)
                ' In Visual Basic, comparing a string with Nothing is the same as comparing it
                ' with an empty string, so this catches an empty box.
                If TxtSysNo1.Text = Nothing Then
                    ' Each refusal hides the page that was just revealed and goes back to page
                    ' oldi. The user stays on the current page with their input unchanged.
                    _tabPageManager.ChangeTabPageVisible(oldi + 1, False)
                    TabControl1.SelectTab(oldi)
                    ' The page is switched back before the message box opens, so the box appears
                    ' over the page that holds the empty field.
                    MsgBox(My.Resources.msg107)
                    Exit Sub
                End If
                ' TxtSysNo2 is checked only after TxtSysNo1 passes, so when both are empty only
                ' msg107 is shown.
                If TxtSysNo2.Text = Nothing Then
                    _tabPageManager.ChangeTabPageVisible(oldi + 1, False)
                    TabControl1.SelectTab(oldi)
                    MsgBox(My.Resources.msg108)
                    Exit Sub
                End If
                ' Max_point is 0 when TextBox1 is empty or holds text Val cannot read. Values over 500
                ' and values below 0 are both reset to 500. Processing continues, and the row count
                ' further down is read again from TextBox1.Text.
                If Max_point > 500 Then
                    ' A value such as "800" shows msg018 and is replaced by "500". With Chk_PLC
                    ' checked and a protocol other than SE or Contal, that later gives Max_Count
                    ' 499.
                    MsgBox(My.Resources.msg018)
                    TextBox1.Text = "500"
                ElseIf Max_point < 0 Then
                    ' A negative value such as "-5" shows msg079 instead, but it is also replaced
                    ' by "500", not by 0.
                    MsgBox(My.Resources.msg079)
                    TextBox1.Text = "500"
                End If
                'データグリッドＭａｘカウント
                Dim Siyou_Data1 As Integer
                Dim Siyou_Data2 As Integer
                ' Val returns a Double that is converted to Integer on assignment with
                ' round-half-to-even, so "12.5" gives 12 and "13.5" gives 14. A value beyond the
                ' Integer range raises an overflow, the handler skips this assignment, and the
                ' variable stays 0.
                Siyou_Data1 = Val(TxtSysNo1.Text)
                ' Same conversion for the second box. The two values then decide which gap rule
                ' below applies.
                Siyou_Data2 = Val(TxtSysNo2.Text)

                ' TxtSysNo1 and TxtSysNo2 are read with Val, so text that is not a number counts
                ' as 0. Two such values are equal and are refused here.
                If Siyou_Data1 = Siyou_Data2 Then
                    _tabPageManager.ChangeTabPageVisible(oldi + 1, False)
                    TabControl1.SelectTab(oldi)
                    MsgBox(My.Resources.msg118)
                    Exit Sub
                ElseIf Siyou_Data1 < Siyou_Data2 Then
                    ' When TxtSysNo2 is the larger value, the gap must be more than 2. For
                    ' example, 100 and 102 (gap 2) are refused with msg116, while 100 and 103
                    ' pass.
                    Siyou_Data1 = Siyou_Data2 - Siyou_Data1
                    If Siyou_Data1 <= 2 Then
                        _tabPageManager.ChangeTabPageVisible(oldi + 1, False)
                        TabControl1.SelectTab(oldi)
                        MsgBox(My.Resources.msg116)
                        Exit Sub
                    End If
                Else
                    ' When TxtSysNo1 is above TxtSysNo2, the gap must be at least 500. For
                    ' example, 1000 and 600 (gap 400) are refused, while 1100 and 600 pass.
                    ' Siyou_Data1 holds only the gap after this and is reused as scratch below.
                    Siyou_Data1 = Siyou_Data1 - Siyou_Data2
                    If Siyou_Data1 < 500 Then
                        _tabPageManager.ChangeTabPageVisible(oldi + 1, False)
                        TabControl1.SelectTab(oldi)
                        MsgBox(My.Resources.msg117)
                        Exit Sub
                    End If
                End If

                ' StartPara 0 and 1 derive the row count here. The other values keep the count
                ' already held in Max_Count.
                Select Case Hedar.StartPara '手動=0、CSV=1
                    Case 0, 1
                        ' After this If, Auto_address_Flg is always the inverse of
                        ' Chk_PLC.Checked, because each branch sets it to the opposite of the box.
                        If Chk_PLC.Checked <> True Then
                            ' The previous auto-address state is saved before it is overwritten.
                            ' This lets the check below see whether Chk_PLC was toggled since the
                            ' last visit.
                            Hedar.Auto_address_old_Flg = Hedar.Auto_address_Flg
                            Hedar.Auto_address_Flg = True '自動入力可
                            ' Manual input recounts rows from the role table. The other value this
                            ' Case allows, 1, takes the count loaded into Max_Count2 instead.
                            If Hedar.StartPara = 0 Then
                                ' The previous count is saved before the recount so that a change
                                ' can be detected.
                                Hedar.Maxold_Count = Hedar.Max_Count
                                Hedar.Max_Count = 0
                                ' Only indexes 0 to 499 are scanned, so SetClm1Para needs at least
                                ' 500 entries. Index 0 is never counted. If entries 0, 1 and 2 are
                                ' all "RW", Max_Count becomes 2.
                                For FF = 0 To 499  '個数計算
                                    ' Empty entries and any other role text, such as "--", match
                                    ' neither case and are not counted.
                                    Select Case Hedar.SetClm1Para(FF)
                                        Case "RW", "RO"
                                            If FF <> 0 Then
                                                ' The count also serves as the last row index for
                                                ' every 0 To Max_Count loop below. With RW at
                                                ' indexes 1, 2 and 3 only, Max_Count is 3, and rows
                                                ' 0 to 3 are filled, four rows in all.
                                                Hedar.Max_Count = Hedar.Max_Count + 1
                                            End If
                                    End Select
                                Next
                                ' A change in the counted rows forces the grid to be rebuilt
                                ' further down.
                                If Hedar.Max_Count <> Hedar.Maxold_Count Then
                                    ' This only ever sets the flag. An equal count leaves a
                                    ' request made earlier pending, as it was.
                                    Hedar.StartPara_flg = True
                                End If
                            Else
                                ' For CSV input the row count comes from Max_Count2. A difference
                                ' forces a rebuild.
                                If Hedar.Max_Count <> Hedar.Max_Count2 Then
                                    Hedar.Max_Count = Hedar.Max_Count2
                                    Hedar.StartPara_flg = True
                                End If
                            End If

                        Else
                            ' With Chk_PLC checked, row addresses are not entered automatically.
                            ' The row count comes from the protocol or from TextBox1 instead.
                            Hedar.Auto_address_old_Flg = Hedar.Auto_address_Flg
                            Hedar.Auto_address_Flg = False '自動入力不可
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    ' ComType 3 and 4 always use 25 rows (indexes 0 to 24),
                                    ' whatever TextBox1 holds.
                                    Hedar.Max_Count = 24
                                Case Else
                                    ' The count from before this visit is kept, so the comparison
                                    ' below can tell whether TextBox1 changed it.
                                    Hedar.Maxold_Count = Hedar.Max_Count
                                    ' An empty TextBox1 gives 499, which is the same 500 rows as
                                    ' the upper limit above.
                                    If TextBox1.Text = Nothing Then
                                        Hedar.Max_Count = 499
                                    Else
                                        ' Max_Count is the index of the last row, not the row
                                        ' count, because every loop runs 0 To Max_Count. For
                                        ' example, "500" gives 499 (500 rows), "1" gives 0 (one
                                        ' row), and "0" gives -1, so no row is filled.
                                        Hedar.Max_Count = Val(TextBox1.Text) - 1
                                    End If
                                    ' For CSV input the comparison is with Max_Count2, which this
                                    ' method never changes. A row count that differs from the
                                    ' loaded one therefore requests a rebuild on every visit.
                                    If Hedar.StartPara = 0 Then
                                        If Hedar.Max_Count <> Hedar.Maxold_Count Then
                                            Hedar.StartPara_flg = True
                                        End If
                                    Else
                                        If Hedar.Max_Count <> Hedar.Max_Count2 Then
                                            Hedar.StartPara_flg = True
                                        End If
                                    End If
                            End Select
                        End If
                        ' The grid is renumbered in place only when both the protocol and the
                        ' auto-address state match the last visit. A toggle of Chk_PLC forces a
                        ' rebuild when the row 0 address differs. A protocol change clears the
                        ' data and always rebuilds.
                        If Hedar.ComType = Hedar.ComType_old Then
                            If Hedar.Auto_address_Flg = Hedar.Auto_address_old_Flg Then
                                ' ComType equals ComType_old here, so the addressing style applied
                                ' matches the one the grid was built with.
                                Select Case Hedar.ComType
                                    Case Hedar.TYPE.AB, Hedar.TYPE.ASimate, Hedar.TYPE.AnyWire '三菱精緻-1
                                        ' ComType 0 to 2 number their rows one address apart. For
                                        ' example, "100" gives 100, 101, 102 and so on.
                                        If Hedar.SetClm5Para(0) <> TxtSysNo2.Text Then
                                            ' Each row's stored address and its column 0 cell are
                                            ' rewritten in place, while the other columns keep
                                            ' their values and the grid is not rebuilt. Format
                                            ' with an empty format string gives the plain number,
                                            ' so 100 + 2 becomes "102". Text that Val cannot read
                                            ' starts the numbering at 0.
                                            For i As Integer = 0 To Hedar.Max_Count
                                                Hedar.SetClm5Para(i) = Format(Val(TxtSysNo2.Text) + i, "")
                                                DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                                            Next
                                        Else
                                            ' Chk_PLC being checked forces the rebuild below even
                                            ' though the address is unchanged.
                                            If Chk_PLC.Checked = True Then Hedar.StartPara_flg = True
                                        End If
                                    ' Every protocol other than AB, ASimate and AnyWire addresses
                                    ' rows in blocks of 20, so the stored addresses are ranges
                                    ' rather than single numbers.
                                    Case Else  '電総研、松下(シンロン)
                                        ' The full stored range text is kept because the next line
                                        ' cuts it to four characters for the comparison. If the
                                        ' address has not changed, that text is written back.
                                        PLC_data_name = Hedar.SetClm5Para(0)
                                        ' Stored ranges have the form "start<msg099>end", so only
                                        ' their first four characters are compared. A match
                                        ' therefore needs TxtSysNo2 to be four characters long.
                                        ' Otherwise every row's range is regenerated.
                                        Hedar.SetClm5Para(0) = Mid(Hedar.SetClm5Para(0), 1, 4)
                                        ' When the first four characters still match, the full
                                        ' text is restored below. Any other value regenerates rows
                                        ' 0 to Max_Count.
                                        If Hedar.SetClm5Para(0) <> TxtSysNo2.Text Then
                                            For i As Integer = 0 To Hedar.Max_Count
                                                ' With TxtSysNo2 empty, only the stored addresses
                                                ' are cleared. The grid's column 0 keeps what it
                                                ' showed.
                                                If TxtSysNo2.Text = Nothing Then
                                                    Hedar.SetClm5Para(i) = Nothing
                                                Else
                                                    If i = 0 Then
                                                        ' Each row covers a block of 20 addresses. Row 0
                                                        ' keeps the typed text and rows after it use the
                                                        ' numeric value. With "0100", row 0 is "0100" to
                                                        ' 119, row 1 is 120 to 139, and row 24 is 580 to
                                                        ' 599.
                                                        Siyou_Data1 = Val(TxtSysNo2.Text) + 19
                                                        ' msg099 sits between the start and the end of each
                                                        ' range. Row 0 starts with the text as typed, so
                                                        ' "0100" stays "0100" while its computed end is 119.
                                                        StrText1 = TxtSysNo2.Text & My.Resources.msg099 & Format(Siyou_Data1, "")
                                                    Else
                                                        ' Row i starts 20 * i after the base address.
                                                        ' Successive blocks follow each other with no gap or
                                                        ' overlap.
                                                        Siyou_Data1 = Val(TxtSysNo2.Text) + (20 * i)
                                                        ' StrText2 is the last address of the block, 19
                                                        ' above its start. With base 100 and row 2, the
                                                        ' start is 140 and the end is 159.
                                                        StrText2 = Format(Siyou_Data1 + 19, "")
                                                        StrText1 = Format(Siyou_Data1, "") & My.Resources.msg099 & StrText2
                                                    End If
                                                    ' The stored range and the grid cell are updated
                                                    ' together, so both hold the same text for this row.
                                                    Hedar.SetClm5Para(i) = StrText1
                                                    DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                                                End If
                                            Next
                                        Else
                                            ' Puts back the full range text saved in
                                            ' PLC_data_name, undoing the four-character cut made
                                            ' for the comparison.
                                            Hedar.SetClm5Para(0) = PLC_data_name
                                        End If
                                End Select
                            Else
                                ' Chk_PLC was toggled since the last visit on this path. The whole
                                ' stored row 0 text is compared here, not only its first four
                                ' characters.
                                If Hedar.SetClm5Para(0) <> TxtSysNo2.Text Then
                                    Hedar.StartPara_flg = True
                                End If
                            End If
                        Else
                            ' After Data_clear, StartPara_flg is set, so the rebuild branch for a
                            ' changed protocol further down always runs.
                            Call Data_clear()
                            Hedar.StartPara_flg = True
                        End If
                    Case Else '手動以外
                        ' For StartPara 2 and 3, only a change of TxtSysNo2 from the stored
                        ' System_data2 triggers a rebuild. The new value is stored for the next
                        ' comparison.
                        If TxtSysNo2.Text <> Hedar.System_data2 Then
                            Hedar.StartPara_flg = True
                            Hedar.System_data2 = TxtSysNo2.Text
                        End If
                End Select

                ' Page 3 shows both buttons.
                Btn_Next.Visible = True
                Btn_Back.Visible = True
                ' Rows are rebuilt only when StartPara_flg is set. Otherwise only row 0 is
                ' refreshed and the other rows keep their earlier values.
                If Hedar.StartPara = 0 Or Hedar.StartPara = 1 Then
                    ' ComType_old has not been updated yet at this point, so the branches below
                    ' still know whether the protocol changed since the last build.
                    If Hedar.ComType = Hedar.ComType_old Then
                        ' With Chk_PLC checked, addresses are numbered from TxtSysNo2. The Else
                        ' branch fills column 0 from the stored SetClm5Para values instead.
                        If Chk_PLC.Checked = True Then
                            If Hedar.StartPara_flg = True Then
                                ' The columns are cleared before DataGridViewMake so the grid is
                                ' rebuilt from an empty state, using the current Max_Count.
                                DataGridView1.Columns.Clear()
                                Select Case Hedar.ComType
                                    Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                        ' Max_Count is forced to 24 before DataGridViewMake, and
                                        ' the fill loop below reads it. SE and Contal therefore
                                        ' get indexes 0 to 24 whatever TextBox1 held.
                                        Hedar.Max_Count = 24
                                        Call DataGridViewMake()
                                        ' Every rebuild path in this method clears Data_Clearflg
                                        ' after DataGridViewMake runs.
                                        Hedar.Data_Clearflg = False
                                        For i As Integer = 0 To Hedar.Max_Count
                                            If TxtSysNo2.Text = Nothing Then
                                                ' An empty TxtSysNo2 blanks the cell but leaves the
                                                ' stored address for that row as it was.
                                                DataGridView1.Rows(i).Cells(0).Value = Nothing
                                            Else
                                                If i = 0 Then
                                                    Siyou_Data1 = Val(TxtSysNo2.Text) + 19
                                                    StrText1 = TxtSysNo2.Text & My.Resources.msg099 & Format(Siyou_Data1, "")
                                                Else
                                                    Siyou_Data1 = Val(TxtSysNo2.Text) + (20 * i)
                                                    StrText2 = Format(Siyou_Data1 + 19, "")
                                                    StrText1 = Format(Siyou_Data1, "") & My.Resources.msg099 & StrText2
                                                End If
                                                Hedar.SetClm5Para(i) = StrText1
                                                DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                                            End If
                                            ' For SE and Contal, only columns 0, 1, 4 and 5 are
                                            ' filled. Columns 2 and 3 are left as DataGridViewMake
                                            ' made them.
                                            DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
                                            DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
                                            ' For ComType 3 and 4, column 5 is always the row
                                            ' index plus 2. Row 0 gets "2" and row 24 gets "26",
                                            ' whatever was stored before.
                                            Hedar.SetClm3Para(i) = Format(2 + i, "")
                                            DataGridView1.Rows(i).Cells(5).Value = Hedar.SetClm3Para(i)
                                        Next
                                    Case Else
                                        ' Max_Count keeps the value worked out above, so the loop
                                        ' below fills rows 0 to that index.
                                        Call DataGridViewMake()
                                        Hedar.Data_Clearflg = False
                                        Hedar.Color_Flg = False
                                        For i As Integer = 0 To Hedar.Max_Count
                                            ' These addresses are only shown in the grid.
                                            ' SetClm5Para keeps its earlier values here.
                                            DataGridView1.Rows(i).Cells(0).Value = Format(Val(TxtSysNo2.Text) + i, "")
                                            ' Columns 1 to 5 take SetClm1Para, SetClm4Para,
                                            ' SetClm45Para, SetClm2Para and SetClm3Para, in that
                                            ' order. Column 6 is written only for ASimate.
                                            DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
                                            DataGridView1.Rows(i).Cells(2).Value = Hedar.SetClm4Para(i)
                                            DataGridView1.Rows(i).Cells(3).Value = Hedar.SetClm45Para(i)
                                            DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
                                            DataGridView1.Rows(i).Cells(5).Value = Hedar.SetClm3Para(i)
                                            If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                DataGridView1.Rows(i).Cells(6).Value = Hedar.SetClm6Para(i)
                                            End If
                                            ' RO rows are marked 1 in MRORW_No and tinted gray. RW
                                            ' rows, and any other value including an empty cell,
                                            ' are marked 0.
                                            Select Case DataGridView1.Rows(i).Cells(1).Value
                                                Case "RW"
                                                    ' MRORW_No holds one flag per row: 0 for writable
                                                    ' and 1 for read-only. The loop rewrites it for
                                                    ' every row it reaches, based on the role just
                                                    ' placed in column 1.
                                                    Hedar.MRORW_No(i) = 0
                                                Case "RO"
                                                    Hedar.MRORW_No(i) = 1
                                                    ' The gray tint marks RO rows. Cell 6 is tinted only
                                                    ' for ASimate, the one protocol that fills column 6.
                                                    DataGridView1.Rows(i).Cells(0).Style.BackColor = System.Drawing.Color.LightGray
                                                    DataGridView1.Rows(i).Cells(1).Style.BackColor = System.Drawing.Color.LightGray
                                                    DataGridView1.Rows(i).Cells(2).Style.BackColor = System.Drawing.Color.LightGray
                                                    DataGridView1.Rows(i).Cells(3).Style.BackColor = System.Drawing.Color.LightGray
                                                    DataGridView1.Rows(i).Cells(4).Style.BackColor = System.Drawing.Color.LightGray
                                                    DataGridView1.Rows(i).Cells(5).Style.BackColor = System.Drawing.Color.LightGray
                                                    If Hedar.ComType = Hedar.TYPE.ASimate Then DataGridView1.Rows(i).Cells(6).Style.BackColor = System.Drawing.Color.LightGray
                                                Case Else
                                                    Hedar.MRORW_No(i) = 0
                                            End Select
                                            If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                ' Color_Flg is cleared before this loop, so row 0 is
                                                ' always read as a possible group head.
                                                If Hedar.Color_Flg = False Then
                                                    ' The head row's column 6 is written again with its
                                                    ' group size, the value the next line reads.
                                                    DataGridView1.Rows(i).Cells(6).Value = Hedar.SetClm6Para(i)
                                                    ' For ComType 1 the number in column 6 of a row
                                                    ' opens a group that spans that many rows, counting
                                                    ' the row itself. With 3 at row 5, rows 6 and 7 have
                                                    ' cells 1 to 6 blanked, and they are locked and
                                                    ' tinted unless their role is "--". With 0 or 1 no
                                                    ' group is opened.
                                                    Siyou_Data2 = Val(Hedar.SetClm6Para(i))
                                                    ' From here oldi counts rows within the current
                                                    ' group. The tab index it held is not read again
                                                    ' after the address checks.
                                                    oldi = 0
                                                    If Siyou_Data2 <= 1 Then
                                                        ' A head value of 0 or 1, or text that Val reads as
                                                        ' 0, leaves the flag clear. The next row is then
                                                        ' also read as a possible head.
                                                        Hedar.Color_Flg = False
                                                    Else
                                                        Hedar.Color_Flg = True
                                                        ' The head row counts as the first row of its group.
                                                        ' A value of 2 therefore covers only the next row:
                                                        ' that row raises the counter to 2 and ends the
                                                        ' group.
                                                        oldi = oldi + 1
                                                    End If
                                                Else
                                                    ' Only the grid cells are blanked. The SetClm arrays
                                                    ' for rows inside a group keep their values.
                                                    DataGridView1.Rows(i).Cells(1).Value = Nothing
                                                    DataGridView1.Rows(i).Cells(2).Value = Nothing
                                                    DataGridView1.Rows(i).Cells(3).Value = Nothing
                                                    DataGridView1.Rows(i).Cells(4).Value = Nothing
                                                    DataGridView1.Rows(i).Cells(5).Value = Nothing
                                                    DataGridView1.Rows(i).Cells(6).Value = Nothing
                                                    ' A "--" role inside a group leaves that row
                                                    ' editable and uncoloured. Any other role makes the
                                                    ' row read-only and light blue.
                                                    Select Case Hedar.SetClm1Para(i)
                                                        ' A "--" row skips the locking entirely. Its cells
                                                        ' stay blank but editable.
                                                        Case "--"
                                                        Case Else
                                                            ' ReadOnly is set cell by cell, and nothing in this
                                                            ' method sets it back to False. A locked cell stays
                                                            ' locked until the columns are cleared and rebuilt.
                                                            DataGridView1.Rows(i).Cells(0).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(1).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(2).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(3).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(4).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(5).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(6).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(0).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(1).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(2).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(3).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(4).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(5).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(6).Style.BackColor = System.Drawing.Color.LightBlue
                                                    End Select
                                                    ' Counts this covered row toward the group size.
                                                    oldi = oldi + 1
                                                    ' The group ends once the counter reaches the head
                                                    ' row's value. The next row is then read as a
                                                    ' possible new group head.
                                                    If Siyou_Data2 = oldi Then
                                                        ' With a head value of 4 at row 10, rows 11, 12 and
                                                        ' 13 raise the counter to 2, 3 and 4, and row 13
                                                        ' ends the group.
                                                        Hedar.Color_Flg = False
                                                        oldi = 0
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If Chk_PLC.Checked <> True Then
                                            Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                            DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                            Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                        End If
                                End Select
                                ' Clearing the flag means the next visit with unchanged inputs
                                ' refreshes only row 0 instead of rebuilding.
                                Hedar.StartPara_flg = False
                            Else
                                ' Without a rebuild, only row 0 follows the current TxtSysNo2. For
                                ' ComType 3 and 4 this also resets row 0's column 5 to "2".
                                Select Case Hedar.ComType
                                    Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                        ' For SE and Contal, an empty TxtSysNo2 blanks the cell
                                        ' but keeps the stored row 0 range.
                                        If TxtSysNo2.Text = Nothing Then
                                            DataGridView1.Rows(0).Cells(0).Value = Nothing
                                        Else
                                            Siyou_Data1 = Val(TxtSysNo2.Text) + 19
                                            StrText1 = TxtSysNo2.Text & My.Resources.msg099 & Format(Siyou_Data1, "")
                                            Hedar.SetClm5Para(0) = StrText1
                                            DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                        End If
                                        DataGridView1.Rows(0).Cells(1).Value = Hedar.SetClm1Para(0)
                                        DataGridView1.Rows(0).Cells(4).Value = Hedar.SetClm2Para(0)
                                        ' Format(2, "") gives "2", the same value the rebuild loop
                                        ' writes for row 0.
                                        Hedar.SetClm3Para(0) = Format(2, "")
                                        DataGridView1.Rows(0).Cells(5).Value = Hedar.SetClm3Para(0)
                                    Case Else
                                        ' The typed address is stored and shown as is for row 0.
                                        ' Rows after it are not touched on this path.
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                        DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                        ' PLC_Addres_Old records the address just applied to row
                                        ' 0.
                                        Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                End Select
                            End If
                        Else
                            ' Here Chk_PLC is unchecked, so rebuilt rows take the stored
                            ' SetClm5Para addresses rather than numbering them from TxtSysNo2.
                            If Hedar.StartPara_flg = True Then
                                ' Columns.Clear removes every column together with its cells, so
                                ' ReadOnly and colour settings made on the old cells do not carry
                                ' over to the rebuilt grid.
                                DataGridView1.Columns.Clear()
                                Call DataGridViewMake()
                                ' Color_Flg starts clear, so row 0 can open an ASimate group.
                                Hedar.Color_Flg = False
                                For i As Integer = 0 To Hedar.Max_Count
                                    DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                                    DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
                                    DataGridView1.Rows(i).Cells(2).Value = Hedar.SetClm4Para(i)
                                    DataGridView1.Rows(i).Cells(3).Value = Hedar.SetClm45Para(i)
                                    DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
                                    DataGridView1.Rows(i).Cells(5).Value = Hedar.SetClm3Para(i)
                                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                                        DataGridView1.Rows(i).Cells(6).Value = Hedar.SetClm6Para(i)
                                    End If
                                    ' Same RO and RW marking and gray tint as in the checked path
                                    ' above.
                                    Select Case DataGridView1.Rows(i).Cells(1).Value
                                        Case "RW"
                                            Hedar.MRORW_No(i) = 0
                                        Case "RO"
                                            Hedar.MRORW_No(i) = 1
                                            DataGridView1.Rows(i).Cells(0).Style.BackColor = System.Drawing.Color.LightGray
                                            DataGridView1.Rows(i).Cells(1).Style.BackColor = System.Drawing.Color.LightGray
                                            DataGridView1.Rows(i).Cells(2).Style.BackColor = System.Drawing.Color.LightGray
                                            DataGridView1.Rows(i).Cells(3).Style.BackColor = System.Drawing.Color.LightGray
                                            DataGridView1.Rows(i).Cells(4).Style.BackColor = System.Drawing.Color.LightGray
                                            DataGridView1.Rows(i).Cells(5).Style.BackColor = System.Drawing.Color.LightGray
                                            If Hedar.ComType = Hedar.TYPE.ASimate Then DataGridView1.Rows(i).Cells(6).Style.BackColor = System.Drawing.Color.LightGray
                                        Case Else
                                            Hedar.MRORW_No(i) = 0
                                    End Select
                                    ' Same ASimate grouping as in the checked path. A head value
                                    ' above 1 blanks the rows it covers, and locks and tints them
                                    ' unless their role is "--".
                                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                                        If Hedar.Color_Flg = False Then
                                            DataGridView1.Rows(i).Cells(6).Value = Hedar.SetClm6Para(i)
                                            Siyou_Data2 = Val(Hedar.SetClm6Para(i))
                                            oldi = 0
                                            If Siyou_Data2 <= 1 Then
                                                Hedar.Color_Flg = False
                                            Else
                                                Hedar.Color_Flg = True
                                                oldi = oldi + 1
                                            End If
                                        Else
                                            DataGridView1.Rows(i).Cells(1).Value = Nothing
                                            DataGridView1.Rows(i).Cells(2).Value = Nothing
                                            DataGridView1.Rows(i).Cells(3).Value = Nothing
                                            DataGridView1.Rows(i).Cells(4).Value = Nothing
                                            DataGridView1.Rows(i).Cells(5).Value = Nothing
                                            DataGridView1.Rows(i).Cells(6).Value = Nothing
                                            Select Case Hedar.SetClm1Para(i)
                                                Case "--"
                                                Case Else
                                                    DataGridView1.Rows(i).Cells(0).ReadOnly = True
                                                    DataGridView1.Rows(i).Cells(1).ReadOnly = True
                                                    DataGridView1.Rows(i).Cells(2).ReadOnly = True
                                                    DataGridView1.Rows(i).Cells(3).ReadOnly = True
                                                    DataGridView1.Rows(i).Cells(4).ReadOnly = True
                                                    DataGridView1.Rows(i).Cells(5).ReadOnly = True
                                                    DataGridView1.Rows(i).Cells(6).ReadOnly = True
                                                    DataGridView1.Rows(i).Cells(0).Style.BackColor = System.Drawing.Color.LightBlue
                                                    DataGridView1.Rows(i).Cells(1).Style.BackColor = System.Drawing.Color.LightBlue
                                                    DataGridView1.Rows(i).Cells(2).Style.BackColor = System.Drawing.Color.LightBlue
                                                    DataGridView1.Rows(i).Cells(3).Style.BackColor = System.Drawing.Color.LightBlue
                                                    DataGridView1.Rows(i).Cells(4).Style.BackColor = System.Drawing.Color.LightBlue
                                                    DataGridView1.Rows(i).Cells(5).Style.BackColor = System.Drawing.Color.LightBlue
                                                    DataGridView1.Rows(i).Cells(6).Style.BackColor = System.Drawing.Color.LightBlue
                                            End Select
                                            oldi = oldi + 1
                                            If Siyou_Data2 = oldi Then
                                                Hedar.Color_Flg = False
                                                oldi = 0
                                            End If
                                        End If
                                    End If
                                Next
                                ' On this path Data_Clearflg is cleared only when the grid was
                                ' rebuilt.
                                Hedar.Data_Clearflg = False
                            End If
                            ' Whether or not the grid was rebuilt, row 0 is overwritten from the
                            ' current TxtSysNo2.
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    If TxtSysNo2.Text = Nothing Then
                                        ' Unlike the checked path, an empty TxtSysNo2 is written
                                        ' into SetClm5Para(0) here rather than leaving the stored
                                        ' range.
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    Else
                                        Siyou_Data1 = Val(TxtSysNo2.Text) + 19
                                        StrText2 = TxtSysNo2.Text & My.Resources.msg099 & Format(Siyou_Data1, "")
                                        ' Row 0's range uses the typed text as its start and the
                                        ' computed end, as in the rebuild loops.
                                        Hedar.SetClm5Para(0) = StrText2
                                    End If
                                    DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                    DataGridView1.Rows(0).Cells(1).Value = Hedar.SetClm1Para(0)
                                    DataGridView1.Rows(0).Cells(4).Value = Hedar.SetClm2Para(0)
                                    Hedar.SetClm3Para(0) = Format(2, "")
                                    DataGridView1.Rows(0).Cells(5).Value = Hedar.SetClm3Para(0)
                                Case Else
                                    Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    ' Other protocols store and show the typed address as is for
                                    ' row 0.
                                    DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                            End Select
                            ' The flag is cleared whether or not a rebuild happened.
                            Hedar.StartPara_flg = False
                        End If
                    Else
                        ' This branch runs when the protocol changed. ComType_old is updated at
                        ' its end, so later visits take the branches for an unchanged protocol.
                        If Hedar.StartPara_flg = True Then
                            ' The protocol changed since the last build, so the grid is rebuilt
                            ' starting from empty columns.
                            DataGridView1.Columns.Clear()
                            'データグリッドＭａｘカウント
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    ' As in every rebuild for these protocols, Max_Count is forced
                                    ' to 24 before the grid is made.
                                    Hedar.Max_Count = 24
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False
                                    For i As Integer = 0 To Hedar.Max_Count
                                        If TxtSysNo2.Text = Nothing Then
                                            DataGridView1.Rows(i).Cells(0).Value = Nothing
                                        Else
                                            If i = 0 Then
                                                Siyou_Data1 = Val(TxtSysNo2.Text) + 19
                                                StrText1 = TxtSysNo2.Text & My.Resources.msg099 & Format(Siyou_Data1, "")
                                            Else
                                                Siyou_Data1 = Val(TxtSysNo2.Text) + (20 * i)
                                                StrText2 = Format(Siyou_Data1 + 19, "")
                                                StrText1 = Format(Siyou_Data1, "") & My.Resources.msg099 & StrText2
                                            End If
                                            Hedar.SetClm5Para(i) = StrText1
                                            DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                                        End If
                                        DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
                                        DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
                                        ' Column 5 gets the row index plus 2 here as well, from
                                        ' "2" at row 0 to "26" at row 24.
                                        Hedar.SetClm3Para(i) = Format(2 + i, "")
                                        DataGridView1.Rows(i).Cells(5).Value = Hedar.SetClm3Para(i)
                                    Next
                                Case Else
                                    ' For other protocols after a protocol change, only row 0 is
                                    ' written here, and only when Chk_PLC is unchecked. The other
                                    ' rows are left as DataGridViewMake made them.
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False
                                    If Chk_PLC.Checked <> True Then
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                        DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                        Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                    End If
                            End Select
                        Else
                            ' The protocol changed but no rebuild was requested, so only row 0 is
                            ' brought in line with TxtSysNo2.
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    If TxtSysNo2.Text = Nothing Then
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    Else
                                        Siyou_Data1 = Val(TxtSysNo2.Text) + 19
                                        StrText2 = TxtSysNo2.Text & My.Resources.msg099 & Format(Siyou_Data1, "")
                                        Hedar.SetClm5Para(0) = StrText2
                                    End If
                                    DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                    DataGridView1.Rows(0).Cells(1).Value = Hedar.SetClm1Para(0)
                                    DataGridView1.Rows(0).Cells(4).Value = Hedar.SetClm2Para(0)
                                    Hedar.SetClm3Para(0) = Format(2, "")
                                    DataGridView1.Rows(0).Cells(5).Value = Hedar.SetClm3Para(0)
                                Case Else
                                    Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                            End Select
                        End If
                        ' Cleared before ComType_old is recorded, so the next visit with the same
                        ' inputs takes the refresh path.
                        Hedar.StartPara_flg = False
                        ' Recording the protocol here makes later visits compare against the one
                        ' just built.
                        Hedar.ComType_old = Hedar.ComType
                    End If
                Else '手動以外
                    ' StartPara 2 and 3 follow the same rebuild-or-refresh pattern. They use
                    ' System_data2 rather than the row count to decide on a rebuild.
                    If Hedar.ComType = Hedar.ComType_old Then
                        ' StartPara_flg set, for example by the System_data2 check above, rebuilds
                        ' the grid for StartPara 2 and 3.
                        If Hedar.StartPara_flg = True Then
                            DataGridView1.Columns.Clear()
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    ' Forced to 24 for these protocols, as in the manual rebuilds.
                                    Hedar.Max_Count = 24
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False
                                    For i As Integer = 0 To Hedar.Max_Count
                                        If TxtSysNo2.Text = Nothing Then
                                            DataGridView1.Rows(i).Cells(0).Value = Nothing
                                        Else
                                            If i = 0 Then
                                                Siyou_Data1 = Val(TxtSysNo2.Text) + 19
                                                StrText1 = TxtSysNo2.Text & My.Resources.msg099 & Format(Siyou_Data1, "")
                                            Else
                                                Siyou_Data1 = Val(TxtSysNo2.Text) + (20 * i)
                                                StrText2 = Format(Siyou_Data1 + 19, "")
                                                StrText1 = Format(Siyou_Data1, "") & My.Resources.msg099 & StrText2
                                            End If
                                            Hedar.SetClm5Para(i) = StrText1
                                            DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                                        End If
                                        DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
                                        DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
                                        ' Format(i + 2, "") gives the same value as the 2 + i used
                                        ' in the manual paths.
                                        Hedar.SetClm3Para(i) = Format(i + 2, "")
                                        DataGridView1.Rows(i).Cells(5).Value = Hedar.SetClm3Para(i)
                                    Next
                                Case Else
                                    ' Other protocols rebuild the grid and then fill it either
                                    ' from TxtSysNo2 or, with Chk_PLC unchecked, in row 0 only.
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False
                                    If Chk_PLC.Checked <> True Then
                                        ' With Chk_PLC unchecked, only row 0 is filled: the typed
                                        ' address plus that row's stored values.
                                        Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                        DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                        DataGridView1.Rows(0).Cells(1).Value = Hedar.SetClm1Para(0)
                                        DataGridView1.Rows(0).Cells(2).Value = Hedar.SetClm4Para(0)
                                        DataGridView1.Rows(0).Cells(3).Value = Hedar.SetClm45Para(0)
                                        DataGridView1.Rows(0).Cells(4).Value = Hedar.SetClm2Para(0)
                                        DataGridView1.Rows(0).Cells(5).Value = Hedar.SetClm3Para(0)
                                        If Hedar.ComType = Hedar.TYPE.ASimate Then
                                            DataGridView1.Rows(0).Cells(6).Value = Hedar.SetClm6Para(0)
                                        End If
                                    Else
                                        ' With Chk_PLC checked, every row address counts up from
                                        ' TxtSysNo2. Row 0 keeps the typed text and the other rows
                                        ' use the numeric value.
                                        Hedar.Color_Flg = False
                                        ' Color_Flg is cleared just before this loop, so row 0 is
                                        ' read as a possible group head.
                                        For i As Integer = 0 To Hedar.Max_Count
                                            If i = 0 Then
                                                ' Row 0 keeps the typed text, so "0100" stays "0100"
                                                ' while row 1 becomes "101" and row 2 becomes "102".
                                                Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                                Hedar.SetClm5Para(i) = TxtSysNo2.Text
                                            Else
                                                ' Val of text it cannot read is 0, so rows 1 onward
                                                ' would become "1", "2" and so on.
                                                Hedar.SetClm5Para(i) = Format(Val(TxtSysNo2.Text) + i, "")
                                            End If

                                            DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                                            ' A "--" or empty role leaves the row's data cells
                                            ' blank.
                                            If Hedar.SetClm1Para(i) = "--" Or Hedar.SetClm1Para(i) = Nothing Then
                                                ' Only the grid cells are blanked. The stored arrays
                                                ' keep their values for this row.
                                                DataGridView1.Rows(i).Cells(1).Value = Nothing
                                                DataGridView1.Rows(i).Cells(2).Value = Nothing
                                                DataGridView1.Rows(i).Cells(3).Value = Nothing
                                                DataGridView1.Rows(i).Cells(4).Value = Nothing
                                                DataGridView1.Rows(i).Cells(5).Value = Nothing
                                                If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                    DataGridView1.Rows(i).Cells(6).Value = Nothing
                                                End If
                                            Else
                                                DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
                                                DataGridView1.Rows(i).Cells(2).Value = Hedar.SetClm4Para(i)
                                                DataGridView1.Rows(i).Cells(3).Value = Hedar.SetClm45Para(i)
                                                DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
                                                DataGridView1.Rows(i).Cells(5).Value = Hedar.SetClm3Para(i)
                                                If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                    DataGridView1.Rows(i).Cells(6).Value = Hedar.SetClm6Para(i)
                                                End If
                                            End If
                                            ' Column 1 is empty for "--" and empty roles, so those
                                            ' rows are marked 0 and not tinted.
                                            Select Case DataGridView1.Rows(i).Cells(1).Value
                                                Case "RW"
                                                    Hedar.MRORW_No(i) = 0
                                                Case "RO"
                                                    Hedar.MRORW_No(i) = 1
                                                    DataGridView1.Rows(i).Cells(0).Style.BackColor = System.Drawing.Color.LightGray
                                                    DataGridView1.Rows(i).Cells(1).Style.BackColor = System.Drawing.Color.LightGray
                                                    DataGridView1.Rows(i).Cells(2).Style.BackColor = System.Drawing.Color.LightGray
                                                    DataGridView1.Rows(i).Cells(3).Style.BackColor = System.Drawing.Color.LightGray
                                                    DataGridView1.Rows(i).Cells(4).Style.BackColor = System.Drawing.Color.LightGray
                                                    DataGridView1.Rows(i).Cells(5).Style.BackColor = System.Drawing.Color.LightGray
                                                    If Hedar.ComType = Hedar.TYPE.ASimate Then DataGridView1.Rows(i).Cells(6).Style.BackColor = System.Drawing.Color.LightGray
                                                Case Else
                                                    Hedar.MRORW_No(i) = 0
                                            End Select
                                            ' Same ASimate grouping, applied after the role cells
                                            ' were filled or blanked.
                                            If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                If Hedar.Color_Flg = False Then
                                                    DataGridView1.Rows(i).Cells(6).Value = Hedar.SetClm6Para(i)
                                                    Siyou_Data2 = Val(Hedar.SetClm6Para(i))
                                                    oldi = 0
                                                    If Siyou_Data2 <= 1 Then
                                                        Hedar.Color_Flg = False
                                                    Else
                                                        Hedar.Color_Flg = True
                                                        oldi = oldi + 1
                                                    End If
                                                Else
                                                    DataGridView1.Rows(i).Cells(1).Value = Nothing
                                                    DataGridView1.Rows(i).Cells(2).Value = Nothing
                                                    DataGridView1.Rows(i).Cells(3).Value = Nothing
                                                    DataGridView1.Rows(i).Cells(4).Value = Nothing
                                                    DataGridView1.Rows(i).Cells(5).Value = Nothing
                                                    DataGridView1.Rows(i).Cells(6).Value = Nothing
                                                    Select Case Hedar.SetClm1Para(i)
                                                        Case "--"
                                                        Case Else
                                                            DataGridView1.Rows(i).Cells(0).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(1).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(2).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(3).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(4).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(5).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(6).ReadOnly = True
                                                            DataGridView1.Rows(i).Cells(0).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(1).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(2).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(3).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(4).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(5).Style.BackColor = System.Drawing.Color.LightBlue
                                                            DataGridView1.Rows(i).Cells(6).Style.BackColor = System.Drawing.Color.LightBlue
                                                    End Select
                                                    oldi = oldi + 1
                                                    If Siyou_Data2 = oldi Then
                                                        Hedar.Color_Flg = False
                                                        oldi = 0
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                            End Select
                            ' Cleared once the rebuild is done, so the next unchanged visit takes
                            ' the refresh path.
                            Hedar.StartPara_flg = False
                        Else
                            ' No rebuild is pending. SE and Contal regenerate every row's address
                            ' range in place, while other protocols update only row 0.
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    For i As Integer = 0 To Hedar.Max_Count
                                        If TxtSysNo2.Text = Nothing Then
                                            ' An empty TxtSysNo2 is stored as the address for
                                            ' every row.
                                            Hedar.SetClm5Para(i) = TxtSysNo2.Text
                                        Else
                                            If i = 0 Then
                                                Siyou_Data1 = Val(TxtSysNo2.Text) + 19
                                                StrText1 = TxtSysNo2.Text & My.Resources.msg099 & Format(Siyou_Data1, "")
                                            Else
                                                Siyou_Data1 = Val(TxtSysNo2.Text) + (20 * i)
                                                StrText2 = Format(Siyou_Data1 + 19, "")
                                                StrText1 = Format(Siyou_Data1, "") & My.Resources.msg099 & StrText2
                                            End If
                                            Hedar.SetClm5Para(i) = StrText1
                                        End If
                                        DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                                        ' A "--" role is cleared in the stored arrays as well as
                                        ' the grid, so later visits see it as empty.
                                        If Hedar.SetClm1Para(i) = "--" Then
                                            ' SetClm2Para is cleared together with the role, so
                                            ' column 4 is blank too.
                                            Hedar.SetClm1Para(i) = Nothing
                                            DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
                                            Hedar.SetClm2Para(i) = Nothing
                                            DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
                                        Else
                                            DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
                                            DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
                                        End If
                                        ' Column 5 is reset to the row index plus 2 for every row
                                        ' on this path as well.
                                        Hedar.SetClm3Para(i) = Format(i + 2, "")
                                        DataGridView1.Rows(i).Cells(5).Value = Hedar.SetClm3Para(i)
                                    Next
                                Case Else
                                    ' Other protocols update only row 0's address.
                                    Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                            End Select
                        End If
                        ' Cleared whether or not a rebuild happened.
                        Hedar.StartPara_flg = False
                    Else
                        If Hedar.StartPara_flg = True Then
                            ' The protocol changed, so StartPara 2 and 3 rebuild from empty
                            ' columns, as the manual paths do.
                            DataGridView1.Columns.Clear()
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    Hedar.Max_Count = 24
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False
                                    For i As Integer = 0 To Hedar.Max_Count
                                        If TxtSysNo2.Text = Nothing Then
                                            DataGridView1.Rows(i).Cells(0).Value = Nothing
                                        Else
                                            If i = 0 Then
                                                Siyou_Data1 = Val(TxtSysNo2.Text) + 19
                                                StrText1 = TxtSysNo2.Text & My.Resources.msg099 & Format(Siyou_Data1, "")
                                            Else
                                                Siyou_Data1 = Val(TxtSysNo2.Text) + (20 * i)
                                                StrText2 = Format(Siyou_Data1 + 19, "")
                                                StrText1 = Format(Siyou_Data1, "") & My.Resources.msg099 & StrText2
                                            End If
                                            Hedar.SetClm5Para(i) = StrText1
                                            DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                                        End If
                                        DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
                                        DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
                                        Hedar.SetClm3Para(i) = Format(i + 2, "")
                                        DataGridView1.Rows(i).Cells(5).Value = Hedar.SetClm3Para(i)
                                    Next
                                Case Else
                                    ' Other protocols rebuild the grid but write only row 0, and
                                    ' only with Chk_PLC unchecked.
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False
                                    If Chk_PLC.Checked <> True Then
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                        DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                        Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                    End If
                            End Select
                        Else
                            ' Without a rebuild, SE and Contal still regenerate every row's
                            ' address range and column 5. Other protocols update only row 0.
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    For i As Integer = 0 To Hedar.Max_Count
                                        If TxtSysNo2.Text = Nothing Then
                                            Hedar.SetClm5Para(i) = TxtSysNo2.Text
                                        Else
                                            If i = 0 Then
                                                Siyou_Data1 = Val(TxtSysNo2.Text) + 19
                                                StrText1 = TxtSysNo2.Text & My.Resources.msg099 & Format(Siyou_Data1, "")
                                            Else
                                                Siyou_Data1 = Val(TxtSysNo2.Text) + (20 * i)
                                                StrText2 = Format(Siyou_Data1 + 19, "")
                                                StrText1 = Format(Siyou_Data1, "") & My.Resources.msg099 & StrText2
                                            End If
                                            Hedar.SetClm5Para(i) = StrText1
                                        End If

                                        DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                                        DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
                                        DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
                                        Hedar.SetClm3Para(i) = Format(i + 2, "")
                                        DataGridView1.Rows(i).Cells(5).Value = Hedar.SetClm3Para(i)
                                    Next
                                Case Else
                                    ' Row 0 takes the typed address as is.
                                    Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                            End Select
                        End If
                        ' Cleared before ComType_old is recorded, so the next visit compares
                        ' against this build.
                        Hedar.StartPara_flg = False
                        ' Recording the protocol here makes later visits compare against the one
                        ' just built.
                        Hedar.ComType_old = Hedar.ComType
                    End If
                End If

                'Libel Line4
            Case Else
                ' The last page has no Next button.
                Btn_Next.Visible = False
                ' The last page keeps Back so the user can return to the grid.
                Btn_Back.Visible = True
        End Select
        ' Exit Sub keeps the normal path out of the handler, because Resume is valid only while an
        ' error is being handled.
        Exit Sub
' One label serves the whole method, so a failure in any Case resumes at the next statement inside
' that same Case.
Err_Btn_Next_Click:
        ' Execution continues at the statement after the one that failed. Later steps therefore
        ' run with whatever the skipped statement left unset, for example a variable keeping its
        ' previous value.
        Resume Next
    End Sub


End Class
