Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing
Imports System.ComponentModel
Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form
#Region "タブコントロールクリック時処理"
    ''' <summary>
    ''' Runs when the tab control is clicked and sets up whichever page is then selected. It does
    ''' nothing while Hedar marks a serial transfer in progress. Page 0 and pages after 3 only set
    ''' the Back and Next buttons. Page 1 also loads the start-up file once and refreshes the PLC
    ''' check box. Page 2 writes the sheet texts for the current type. Page 3 checks the two system
    ''' addresses, then rebuilds or refreshes DataGridView1 from the Hedar column arrays. StartPara,
    ''' ComType compared with ComType_old, and StartPara_flg choose how much is rebuilt.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        ' Any runtime error jumps to the label at the end. Resume Next then continues with the
        ' statement after the one that failed, so a failing step, such as a row index past the
        ' grid's last row, is skipped and the rest of the handler still runs.
        On Error GoTo Err_TabControl1_Click

        'シリアル送信、受信中シートの変更を禁止する
        If Hedar.Transmission_flg = True Then Exit Sub

        ' Sheet_No is read once and reused. SelectTab and the page-hiding calls on page 3
        ' therefore refer to the page selected on entry, even after SelectedIndex changes inside
        ' the handler.
        Dim Sheet_No As Integer '現在の選択されているシートの位置
        ' WK_S builds the range text for types 3 and 4 before it is stored in SetClm5Para and
        ' shown in column 0.
        Dim WK_S As String
        ' r is the row index in every loop below. Each loop uses it both as the grid row and as
        ' the index into the Hedar arrays, so grid row r and array entry r always describe the
        ' same row.
        Dim r As Integer '行
        ' PLC_data_name keeps row 0's full text while row 0 is cut short for a comparison, so the
        ' full text can be put back when nothing has changed.
        Dim PLC_data_name As String
        ' SN0 first holds the gap between the two system addresses. It is then reused as the start
        ' of each 20-address block for types 3 and 4.
        Dim SN0 As Integer
        Dim SN1 As Integer
        Dim SN2 As Integer
        ' WK_data1 holds the count read from column 6 of the row that opens a run. WK_data2 counts
        ' how many rows of that run have been visited. Both are locals and start at 0 on every
        ' click, while Hedar.Color_Flg keeps its value between calls.
        Dim WK_data1 As Integer
        Dim WK_data2 As Integer


        ' Sheet_No is the page selected when the handler runs. The rejections on page 3 select it
        ' again and hide page Sheet_No + 1.
        Sheet_No = Me.TabControl1.SelectedIndex 'シートの変更前に現在のシート番号をを取得

        ' With RbtPara3 set and Read_flg on, every page other than the first is refused. Selection
        ' is forced back to page 0 and the handler ends before the button setup, so Back and Next
        ' keep their previous state.
        If TabControl1.SelectedIndex > 0 And RbtPara3.Checked = True And Hedar.Read_flg = True Then
            'シート3を考慮する
            '現在の位置がシント1でなければシート1に強制ジャンプ
            TabControl1.SelectedIndex = 0 '現在の選択位置
            ' The page manager hides page 1 only when the control reports fewer than two pages.
            ' Otherwise only the selection moves back to page 0.
            If TabControl1.TabCount < 2 Then
                'タブページの状態を管理するクラスのオブジェクト
                _tabPageManager.ChangeTabPageVisible(1, False) '2枚目を隠す
            End If
            ' Leaving here also skips the SelectTab call below, so the forced selection of page 0
            ' is what remains.
            Exit Sub
        End If

        'Sheet_No = Me.TabControl1.SelectedIndexより現在ページへ移動
        Me.TabControl1.SelectTab(Sheet_No)

        'シート変更時の設定
        Select Case TabControl1.SelectedIndex

            ' The first page has no Back button.
            Case 0
                Btn_Next.Visible = True
                Btn_Back.Visible = False

            ' Page 1 shows both Back and Next.
            Case 1
                '次へボタンをつける
                Btn_Next.Visible = True
                Btn_Back.Visible = True
                ' The start-up file is loaded only on the first visit to page 1, because the flag
                ' is cleared right after. ComType then picks the radio button: 0 to 3 map to
                ' RbtComm1 to RbtComm4, and any other value selects RbtComm5.
                If Hedar.Kidou_Load_flg = True Then
                    '起動時ファイルロードする
                    FileLoad1()
                    ' The flag is cleared even if FileLoad1 raised an error, because the error
                    ' handler resumes at this statement. A failed start-up load is therefore not
                    ' tried again on a later visit.
                    Hedar.Kidou_Load_flg = False
                    ' ComType is read after FileLoad1, so the radio button follows the type loaded
                    ' from the file. Setting Checked on a button that was not checked raises its
                    ' CheckedChanged event, and RbtComm1_CheckedChanged then sets Selprotcol, the
                    ' labels and the sheet texts for that system. If the button is already
                    ' checked, no event is raised and those labels stay as they were.
                    Select Case Hedar.ComType
                        Case Hedar.TYPE.AB
                            RbtComm1.Checked = True
                        Case Hedar.TYPE.ASimate
                            RbtComm2.Checked = True
                        Case Hedar.TYPE.AnyWire
                            RbtComm3.Checked = True
                        Case Hedar.TYPE.SE
                            RbtComm4.Checked = True
                        Case Else
                            RbtComm5.Checked = True
                    End Select
                End If

                ' The check box and point-count box are hidden for types 3 and 4 and shown for the
                ' rest. Their visibility is refreshed only when the type differs from the one the
                ' table was last built for, or when a rebuild is pending. Otherwise it is left as
                ' it is.
                If Hedar.ComType <> Hedar.ComType_old Then
                    '通信種別入れ替え時
                    Select Case Hedar.ComType
                        Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                            'メルセン、オムロン
                            Chk_PLC.Visible = False 'チェックボックス
                            TextBox1.Visible = False
                        Case Else
                            Chk_PLC.Visible = True 'チェックボックス
                            TextBox1.Visible = True
                    End Select
                Else
                    ' When the type is unchanged and no rebuild is pending, the check box and
                    ' TextBox1 keep the visibility left by the last CheckedChanged event or page
                    ' visit.
                    If Hedar.StartPara_flg = True Then
                        '画面初期化所停止フラグ

                        Select Case Hedar.ComType
                            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                'メルセン、オムロン
                                Chk_PLC.Visible = False 'チェックボックス
                                TextBox1.Visible = False
                            Case Else
                                Chk_PLC.Visible = True 'チェックボックス
                                TextBox1.Visible = True
                        End Select
                    End If
                End If

            ' The page text depends on ComType and StartPara. StartPara 0 and 1 add the msg075 and
            ' msg114 pair; other values leave it out.
            Case 2
                '次へボタンをつける
                Btn_Next.Visible = True
                ' Page 2 shows both buttons, as page 1 does.
                Btn_Back.Visible = True

                ' For each type, Label2 gets the same resource that RbtComm1_CheckedChanged puts
                ' in TxtSysNo5, so the two agree whichever route set the type.
                Select Case Hedar.ComType

                    Case Hedar.TYPE.AB
                        Label2.Text = My.Resources.csvmsg010
                        Select Case Hedar.StartPara
                            Case 0, 1
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & _
                                    My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & _
                                    My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & _
                                    My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & _
                                    My.Resources.msg075 & vbCrLf & My.Resources.msg114 & vbCrLf & vbCrLf & _
                                    My.Resources.commsg015 & vbCrLf & My.Resources.msg115
                            ' Any StartPara other than 0 and 1 drops the msg075 and msg114 pair,
                            ' which gives the same text as type 3 uses.
                            Case Else
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & _
                               My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & _
                                My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & _
                                My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & _
                                My.Resources.commsg015 & vbCrLf & My.Resources.msg115
                        End Select
                    Case Hedar.TYPE.ASimate
                        Label2.Text = My.Resources.csvmsg011
                        Select Case Hedar.StartPara
                            Case 0, 1
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & _
                                    My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & _
                                    My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & _
                                    My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & _
                                    My.Resources.msg075 & vbCrLf & My.Resources.msg114 & vbCrLf & vbCrLf & _
                                    My.Resources.commsg015 & vbCrLf & My.Resources.msg115
                            Case Else
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & _
                               My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & _
                                My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & _
                                My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & _
                                My.Resources.commsg015 & vbCrLf & My.Resources.msg115
                        End Select
                    Case Hedar.TYPE.AnyWire
                        Label2.Text = My.Resources.csvmsg012
                        Select Case Hedar.StartPara
                            Case 0, 1
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & _
                                    My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & _
                                    My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & _
                                    My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & _
                                    My.Resources.msg075 & vbCrLf & My.Resources.msg114 & vbCrLf & vbCrLf & _
                                    My.Resources.commsg015 & vbCrLf & My.Resources.msg115
                            Case Else
                                Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & _
                               My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & _
                                My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & _
                                My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & _
                                My.Resources.commsg015 & vbCrLf & My.Resources.msg115
                        End Select
                    ' Type 3 gets the shorter page text. Type 4 and above change only Label2, and
                    ' Lbl_Sheet2 keeps whatever text it held before.
                    Case Else
                        If Hedar.ComType = Hedar.TYPE.SE Then
                            Label2.Text = My.Resources.csvmsg013
                            Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & _
                               My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & _
                                My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf & _
                                My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf & _
                                My.Resources.commsg015 & vbCrLf & My.Resources.msg115
                        Else
                            Label2.Text = My.Resources.csvmsg030
                        End If

                End Select
                ' StartPara 2 and 3 always hide the check box and point-count box on this page,
                ' whatever the type.
                Select Case Hedar.StartPara
                    Case 2, 3
                        Chk_PLC.Visible = False 'チェックボックス
                        TextBox1.Visible = False
                    Case Else
                        ' For StartPara 0 and 1 the visibility rule is the same as on page 1: it
                        ' is refreshed only on a type change or when a rebuild is pending.
                        If Hedar.ComType <> Hedar.ComType_old Then
                            '通信種別入れ替え時
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    'メルセン、オムロン
                                    Chk_PLC.Visible = False 'チェックボックス
                                    TextBox1.Visible = False
                                Case Else
                                    Chk_PLC.Visible = True 'チェックボックス
                                    TextBox1.Visible = True
                            End Select
                        Else
                            If Hedar.StartPara_flg = True Then
                                '画面初期化所停止フラグ
                                Select Case Hedar.ComType
                                    Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                        'メルセン、オムロン
                                        Chk_PLC.Visible = False 'チェックボックス
                                        TextBox1.Visible = False
                                    Case Else
                                        Chk_PLC.Visible = True 'チェックボックス
                                        TextBox1.Visible = True
                                End Select
                            End If
                        End If
                End Select

            ' Page 3 is where the entries are validated. A failed check returns with the next page
            ' hidden. A passed check goes on to work out the table size and then builds or
            ' refreshes DataGridView1.
            Case 3
                ' Max_point is only range-checked. Val reads the leading number of the text, so an
                ' empty box or "abc" gives 0 and passes, "12x" gives 12, and "-5" gives -5 and
                ' shows msg079.
                Dim Max_point As Double
                ' The value is read even when TextBox1 is hidden for types 3 and 4, so the range
                ' check below still runs on whatever text the box holds.
                Max_point = Val(TextBox1.Text) '設定クラス数
                ' Comparing with Nothing is also true for an empty box. On each rejection the
                ' following page is hidden and this page is selected again, so the wizard cannot
                ' move past it until the entry is fixed. Every rejection returns before Hedar is
                ' changed, so the stored table state is left as it was.
                If TxtSysNo1.Text = Nothing Then
                    _tabPageManager.ChangeTabPageVisible(Sheet_No + 1, False) '2枚目を隠す
                    TabControl1.SelectTab(Sheet_No)
                    ' The message appears after the page has been selected again, so it is shown
                    ' over the page that needs the correction.
                    MsgBox(My.Resources.msg107)
                    Exit Sub
                End If
                ' TxtSysNo1 is checked first. When both boxes are empty, only msg107 is shown, and
                ' msg108 appears on the next click once address 1 is filled.
                If TxtSysNo2.Text = Nothing Then
                    _tabPageManager.ChangeTabPageVisible(Sheet_No + 1, False) '2枚目を隠す
                    TabControl1.SelectTab(Sheet_No)
                    MsgBox(My.Resources.msg108)
                    Exit Sub
                End If
                ' Both out-of-range cases show a message, put "500" back in the box and carry on;
                ' the checks do not stop here.
                If Max_point > 500 Then
                    MsgBox(My.Resources.msg018)
                    ' Only the box text is reset. Max_point keeps the out-of-range value, and
                    ' nothing later in this handler reads it.
                    TextBox1.Text = "500"
                ElseIf Max_point < 0 Then
                    MsgBox(My.Resources.msg079)
                    ' A negative entry is replaced with "500" as well, not with 0.
                    TextBox1.Text = "500"
                End If
                'アドレス範囲チェック
                SN1 = Val(TxtSysNo1.Text)
                ' Val returns a Double that is stored in an Integer, so "100.6" becomes 101 and
                ' text that is not a number becomes 0. Two non-numeric entries are therefore
                ' rejected as equal. A value too large for Integer raises an error, and the
                ' handler resumes past the assignment, leaving that variable at 0.
                SN2 = Val(TxtSysNo2.Text)
                ' Equal addresses are rejected before either gap rule is checked.
                If SN1 = SN2 Then
                    '一致している
                    _tabPageManager.ChangeTabPageVisible(Sheet_No + 1, False) '2枚目を隠す
                    TabControl1.SelectTab(Sheet_No)
                    MsgBox(My.Resources.msg118)
                    Exit Sub
                End If
                ' When address 1 is below address 2, the gap must be at least 3. 100 and 103 pass;
                ' 100 and 102 are rejected.
                If SN1 < SN2 Then
                    'アドレス1が小さい時
                    SN0 = SN2 - SN1
                    If SN0 <= 2 Then
                        _tabPageManager.ChangeTabPageVisible(Sheet_No + 1, False) '2枚目を隠す
                        TabControl1.SelectTab(Sheet_No)
                        MsgBox(My.Resources.msg116)
                        Exit Sub
                    End If
                Else
                    ' When address 1 is above address 2, the gap must be at least 500. 600 over
                    ' 100 passes; 599 over 100 is rejected.
                    SN0 = SN1 - SN2
                    If SN0 < 500 Then
                        _tabPageManager.ChangeTabPageVisible(Sheet_No + 1, False) '2枚目を隠す
                        TabControl1.SelectTab(Sheet_No)
                        MsgBox(My.Resources.msg117)
                        Exit Sub
                    End If
                End If
                ' StartPara 0 and 1 first work out Max_Count and whether the table must be
                ' rebuilt. Other values only compare system address 2 with the stored one.
                Select Case Hedar.StartPara
                    Case 0, 1
                        'すべてのデータ
                        If Chk_PLC.Checked = False Then
                            '自動アドレス計算使用時
                            '前データ推避
                            Hedar.Auto_address_old_Flg = Hedar.Auto_address_Flg
                            ' The previous flag is saved before it is overwritten, so the
                            ' comparison further down can tell whether the check box changed since
                            ' the last pass. An unchecked box means automatic addressing is on.
                            Hedar.Auto_address_Flg = True
                            ' StartPara 0 recounts rows 1 to 499 whose type is "RW" or "RO"; row 0
                            ' is never counted. If rows 0, 1, 2 and 5 are set, Max_Count becomes
                            ' 3. The loops below run 0 To Max_Count, so row 0 plus that many rows
                            ' are built.
                            If Hedar.StartPara = 0 Then
                                ' Maxold_Count keeps the count from before the recount, so a
                                ' change can be detected once the loop ends.
                                Hedar.Maxold_Count = Hedar.Max_Count
                                Hedar.Max_Count = 0 'MAXカウントリセット
                                ' The loop bound is fixed at 499 whatever the grid size, so
                                ' SetClm1Para must hold at least 500 entries.
                                For r = 0 To 499
                                    '表の最大行数分ループ
                                    Select Case Hedar.SetClm1Para(r)
                                        Case "RW", "RO"
                                            If r <> 0 Then
                                                Hedar.Max_Count = Hedar.Max_Count + 1 'MAXカウントプラス
                                            End If
                                    End Select
                                Next r
                                ' A changed count requests a rebuild.
                                If Hedar.Max_Count <> Hedar.Maxold_Count Then
                                    Hedar.StartPara_flg = True
                                End If
                            Else
                                ' StartPara 1 takes the count from Max_Count2 instead of counting
                                ' rows.
                                If Hedar.Max_Count <> Hedar.Max_Count2 Then
                                    ' A rebuild is requested only when Max_Count2 differs from the
                                    ' current count. When they already agree, the table is
                                    ' refreshed without being rebuilt.
                                    Hedar.Max_Count = Hedar.Max_Count2
                                    Hedar.StartPara_flg = True
                                End If
                            End If
                        Else
                            '自動アドレス計算使用禁止時
                            Hedar.Auto_address_old_Flg = Hedar.Auto_address_Flg
                            ' A checked box turns automatic addressing off. The previous state is
                            ' saved first for the same toggle test.
                            Hedar.Auto_address_Flg = False
                            Select Case Hedar.ComType

                                ' Types 3 and 4 fix the table at rows 0 to 24, which is 25 rows;
                                ' other types use rows 0 to 499. For types 3 and 4 no rebuild is
                                ' requested at this point.
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    'メルセン
                                    'オムロン
                                    Hedar.Max_Count = 24
                                ' Types 0 to 2 take the full 500 rows, and the count from before
                                ' this change is kept for the comparison that follows.
                                Case Else
                                    '前データ推避
                                    Hedar.Maxold_Count = Hedar.Max_Count
                                    Hedar.Max_Count = 499
                                    ' For StartPara 0 the reference is the old count saved just
                                    ' above, so a table already at 499 is not rebuilt. For
                                    ' StartPara 1 the reference is Max_Count2.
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
                        '------------------------------------------------------------------
                        'アドレス設定選定処理箇所
                        '--------------------------------------------------------------------------------
                        If Hedar.ComType = Hedar.ComType_old Then

                            '通信種別変更なし
                            If Hedar.Auto_address_Flg = Hedar.Auto_address_old_Flg Then
                                '自動アドレス計算変更なし
                                Select Case Hedar.ComType
                                    Case Hedar.TYPE.AB, Hedar.TYPE.ASimate, Hedar.TYPE.AnyWire
                                        ' Types 0 to 2 number the rows one address apart. A start
                                        ' of 100 gives 100, 101, 102 and so on up to 100 +
                                        ' Max_Count. The values go straight into the grid, so the
                                        ' grid needs at least Max_Count + 1 rows.
                                        If Hedar.SetClm5Para(0) <> TxtSysNo2.Text Then
                                            'チェックONではないとき
                                            For r = 0 To Hedar.Max_Count
                                                '表の最大行数分ループ
                                                Hedar.SetClm5Para(r) = Format(Val(TxtSysNo2.Text) + r, "")
                                                ' Each new address is stored in SetClm5Para as well
                                                ' as shown, so after renumbering the stored
                                                ' addresses and the grid agree.
                                                DataGridView1.Rows(r).Cells(0).Value = Hedar.SetClm5Para(r)
                                            Next r
                                        Else
                                            'チェックONではない時すでに反映されているので   開始アドレス1番目でチェックONになったときOnにする
                                            If Chk_PLC.Checked = True Then
                                                ' Row 0 already matches, so with the box checked a
                                                ' rebuild is requested instead of renumbering.
                                                Hedar.StartPara_flg = True
                                            End If
                                        End If
                                    Case Else
                                        'メルセン、オムロン
                                        '前データ推避
                                        PLC_data_name = Hedar.SetClm5Para(0) '名前をまず取得　ファイルや表に書き込むとき一緒に書く
                                        ' For types 3 and 4, row 0 holds a range text. It is cut
                                        ' to its first four characters before being compared with
                                        ' the typed start address, and the full text saved in
                                        ' PLC_data_name is put back when they match.
                                        Hedar.SetClm5Para(0) = Mid(Hedar.SetClm5Para(0), 1, 4)
                                        If Hedar.SetClm5Para(0) <> TxtSysNo2.Text Then
                                            ' The loop runs 0 To Max_Count. With the box checked,
                                            ' types 3 and 4 have just set that to 24. With the box
                                            ' unchecked, Max_Count comes from the row count or
                                            ' Max_Count2 above, whatever the type.
                                            For r = 0 To Hedar.Max_Count
                                                '表の最大行数分ループ
                                                If TxtSysNo2.Text = Nothing Then
                                                    Hedar.SetClm5Para(r) = Nothing
                                                Else
                                                    ' Types 3 and 4 give each row a block of 20
                                                    ' addresses, written as the start, the msg099 text,
                                                    ' then the end. From a start of 100, row 0 covers
                                                    ' 100 to 119, row 1 covers 120 to 139, and row 24
                                                    ' ends at 599. Row 0 keeps the start text as typed;
                                                    ' the other rows are formatted from its Val value.
                                                    If r = 0 Then
                                                        SN0 = Val(TxtSysNo2.Text) + 19
                                                        WK_S = TxtSysNo2.Text & My.Resources.msg099 & Format(SN0, "")
                                                    Else
                                                        SN0 = Val(TxtSysNo2.Text) + 20 * r
                                                        WK_S = Format(SN0, "") & My.Resources.msg099 & Format(SN0 + 19, "")
                                                    End If
                                                    ' Each range is stored before it is shown, so the
                                                    ' later row-0 refresh and the grid read the same
                                                    ' text.
                                                    Hedar.SetClm5Para(r) = WK_S
                                                    DataGridView1.Rows(r).Cells(0).Value = Hedar.SetClm5Para(r)
                                                End If
                                            Next r
                                        Else
                                            'チェックONではない時すでに反映されているので
                                            Hedar.SetClm5Para(0) = PLC_data_name
                                        End If
                                End Select
                            Else
                                '自動アドレス計算変更あり

                                If Hedar.SetClm5Para(0) <> TxtSysNo2.Text Then
                                    ' A toggle of the check box alone does not renumber anything.
                                    ' It only requests a rebuild, and only when row 0 no longer
                                    ' matches the typed address.
                                    Hedar.StartPara_flg = True
                                End If

                            End If

                        Else
                            '通信種別変更あり
                            Data_clear()
                            ' Because a type change always sets the flag here, the type-change
                            ' branch further down always takes its rebuild path for StartPara 0
                            ' and 1.
                            Hedar.StartPara_flg = True
                        End If

                    ' StartPara values other than 0 and 1 skip the count and address work. A
                    ' rebuild is requested only when address 2 differs from the copy kept in
                    ' System_data2.
                    Case Else
                        'カスタマイズ
                        If TxtSysNo2.Text <> Hedar.System_data2 Then
                            'システムアドレス2の値が変わった時
                            Hedar.StartPara_flg = True
                            ' The stored copy is updated at once, so returning to this page with
                            ' the same address requests no further rebuild.
                            Hedar.System_data2 = TxtSysNo2.Text
                        End If
                        '変更がなければ何もしない

                End Select

                'ボタン表示
                Btn_Next.Visible = True
                ' Back and Next are set before the table work, so they are shown even when a later
                ' step fails and is skipped.
                Btn_Back.Visible = True

                '------------------------------------------------------------------------------
                If Hedar.StartPara = 0 Or Hedar.StartPara = 1 Then
                    '全てのデータの 場合
                    If Hedar.ComType = Hedar.ComType_old Then
                        ' In the all-data path a checked box goes with the Auto_address_Flg False
                        ' set above, so column 0 is computed from the start address. The unchecked
                        ' branch further down shows the addresses already stored in SetClm5Para.
                        If Chk_PLC.Checked = True Then
                            '自動アドレス計算禁止
                            '表データ作成
                            If Hedar.StartPara_flg = True Then
                                ' Clearing the columns drops every cell's ReadOnly and colour
                                ' setting. DataGridViewMake rebuilds the grid, and the loop below
                                ' must restore the shading row by row.
                                DataGridView1.Columns.Clear()
                                ' Types 3 and 4 fill only columns 0, 1, 4 and 5.
                                Select Case Hedar.ComType
                                    Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                        'メルセン
                                        'オムロン
                                        Hedar.Max_Count = 24
                                        ' Max_Count is set to 24 before DataGridViewMake runs, and
                                        ' the loop then writes rows 0 to 24, so the grid it makes
                                        ' needs at least 25 rows.
                                        Call DataGridViewMake()
                                        ' A rebuild drops any pending data-clear start, as
                                        ' selecting a system does in RbtComm1_CheckedChanged.
                                        Hedar.Data_Clearflg = False
                                        For r = 0 To Hedar.Max_Count
                                            '表の最大行数分ループ
                                            If TxtSysNo2.Text = Nothing Then
                                                DataGridView1.Rows(r).Cells(0).Value = Nothing
                                            Else
                                                ' Row 0 is handled apart so that the start text is
                                                ' shown as typed. For example, "0100" stays "0100"
                                                ' in row 0, while row 1 is formatted from its Val
                                                ' value and starts at 120.
                                                If r = 0 Then
                                                    SN0 = Val(TxtSysNo2.Text) + 19
                                                    WK_S = TxtSysNo2.Text & My.Resources.msg099 & Format(SN0, "")
                                                Else
                                                    SN0 = Val(TxtSysNo2.Text) + 20 * r
                                                    WK_S = Format(SN0, "") & My.Resources.msg099 & Format(SN0 + 19, "")
                                                End If
                                                Hedar.SetClm5Para(r) = WK_S
                                                DataGridView1.Rows(r).Cells(0).Value = Hedar.SetClm5Para(r)
                                            End If
                                            ' For types 3 and 4 only columns 1 and 4 come from the
                                            ' stored arrays. Columns 2 and 3 keep whatever
                                            ' DataGridViewMake put there.
                                            DataGridView1.Rows(r).Cells(1).Value = Hedar.SetClm1Para(r)
                                            DataGridView1.Rows(r).Cells(4).Value = Hedar.SetClm2Para(r)
                                            ' Column 5 for types 3 and 4 is always recomputed as r
                                            ' + 2, so row 0 gets "2" and row 24 gets "26",
                                            ' whatever was stored before.
                                            Hedar.SetClm3Para(r) = Format(2 + r, "")
                                            DataGridView1.Rows(r).Cells(5).Value = Hedar.SetClm3Para(r)
                                        Next r
                                    Case Else
                                        Call DataGridViewMake()
                                        Hedar.Data_Clearflg = False
                                        ' Color_Flg is cleared before the loop so that a run left
                                        ' open by the previous build does not spill into row 0.
                                        Hedar.Color_Flg = False
                                        ' This loop shows column 0 as start + r without storing it
                                        ' in SetClm5Para, unlike the renumbering above. A start of
                                        ' "100" shows "104" on row 4, while SetClm5Para(4) may
                                        ' still hold another address.
                                        For r = 0 To Hedar.Max_Count
                                            '表の最大行数分ループ
                                            'アドレス 1から連番で振る 予めTxtSysNo2.Textに値を入れておく必要あり
                                            DataGridView1.Rows(r).Cells(0).Value = Format(Val(TxtSysNo2.Text) + r, "")
                                            ' Grid column k holds the array that BtnRead_Click
                                            ' fills from reply field k + 1, and BtnWrite_Click
                                            ' sends columns 0 to 5 in this same order. Changing
                                            ' the column order here would therefore change what is
                                            ' written to the unit.
                                            DataGridView1.Rows(r).Cells(1).Value = Hedar.SetClm1Para(r)
                                            DataGridView1.Rows(r).Cells(2).Value = Hedar.SetClm4Para(r)
                                            DataGridView1.Rows(r).Cells(3).Value = Hedar.SetClm45Para(r)
                                            DataGridView1.Rows(r).Cells(4).Value = Hedar.SetClm2Para(r)
                                            DataGridView1.Rows(r).Cells(5).Value = Hedar.SetClm3Para(r)
                                            ' Column 6 exists only for type 1, so it is filled and
                                            ' shaded only then.
                                            If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                DataGridView1.Rows(r).Cells(6).Value = Hedar.SetClm6Para(r)
                                            End If
                                            ' Only "RW" and "RO" are recognised. Any other value,
                                            ' including an empty cell, is stored in MRORW_No as 0,
                                            ' the same as a read-write row. RO rows are shaded
                                            ' gray on every shown column, and column 6 is shaded
                                            ' only for type 1.
                                            Select Case DataGridView1.Rows(r).Cells(1).Value
                                                Case "RW"
                                                    Hedar.MRORW_No(r) = 0
                                                Case "RO"
                                                    ' MRORW_No is rewritten only for rows 0 to
                                                    ' Max_Count. Entries past that keep the values from
                                                    ' earlier builds.
                                                    Hedar.MRORW_No(r) = 1
                                                    DataGridView1.Rows(r).Cells(0).Style.BackColor = Color.LightGray
                                                    DataGridView1.Rows(r).Cells(1).Style.BackColor = Color.LightGray
                                                    DataGridView1.Rows(r).Cells(2).Style.BackColor = Color.LightGray
                                                    DataGridView1.Rows(r).Cells(3).Style.BackColor = Color.LightGray
                                                    DataGridView1.Rows(r).Cells(4).Style.BackColor = Color.LightGray
                                                    DataGridView1.Rows(r).Cells(5).Style.BackColor = Color.LightGray
                                                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                        DataGridView1.Rows(r).Cells(6).Style.BackColor = Color.LightGray
                                                    End If
                                                Case Else
                                                    Hedar.MRORW_No(r) = 0
                                            End Select
                                            'フリーエリア対応
                                            If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                ' Color_Flg carries an open run from one row to the
                                                ' next, so rows must be visited in ascending order.
                                                ' WK_data2 counts the head row as 1.
                                                If Hedar.Color_Flg = False Then
                                                    ' The head row shows its own count, and a count N
                                                    ' greater than 1 links the N - 1 rows after it. With
                                                    ' "3" on row 2, rows 3 and 4 are blanked and row 5
                                                    ' is read as a new head. A count of 0 or 1, or empty
                                                    ' or non-numeric text, starts no run.
                                                    DataGridView1.Rows(r).Cells(6).Value = Hedar.SetClm6Para(r)
                                                    WK_data1 = Val(Hedar.SetClm6Para(r))
                                                    WK_data2 = 0
                                                    If WK_data1 <= 1 Then
                                                        Hedar.Color_Flg = False
                                                    Else
                                                        Hedar.Color_Flg = True
                                                        WK_data2 = WK_data2 + 1
                                                    End If
                                                Else
                                                    ' A linked row is blanked only after the RW/RO check
                                                    ' above. MRORW_No and the gray shading therefore
                                                    ' still follow its stored type, and the blue shading
                                                    ' below then replaces the gray.
                                                    DataGridView1.Rows(r).Cells(1).Value = Nothing
                                                    DataGridView1.Rows(r).Cells(2).Value = Nothing
                                                    DataGridView1.Rows(r).Cells(3).Value = Nothing
                                                    DataGridView1.Rows(r).Cells(4).Value = Nothing
                                                    DataGridView1.Rows(r).Cells(5).Value = Nothing
                                                    DataGridView1.Rows(r).Cells(6).Value = Nothing
                                                    ' A linked row whose stored type is "--" is blanked
                                                    ' but stays editable and unshaded. Every other
                                                    ' linked row is locked and shaded blue.
                                                    Select Case Hedar.SetClm1Para(r)
                                                        Case "--"
                                                        Case Else
                                                            DataGridView1.Rows(r).Cells(0).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(1).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(2).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(3).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(4).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(5).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(6).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(0).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(1).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(2).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(3).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(4).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(5).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(6).Style.BackColor = Color.LightBlue
                                                    End Select
                                                    '連続数チェック
                                                    WK_data2 = WK_data2 + 1
                                                    ' The run closes when the count reaches N, so the
                                                    ' next row is treated as a possible head row again.
                                                    If WK_data1 = WK_data2 Then
                                                        Hedar.Color_Flg = False
                                                        WK_data2 = 0
                                                    End If
                                                End If
                                            End If
                                        Next r
                                        'フリーエリア対応
                                        If Chk_PLC.Checked = False Then
                                            Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                            DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                            Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                        End If
                                End Select
                            Else
                                ' Without a pending rebuild only row 0 is refreshed for the chosen
                                ' type. Rows 1 onward keep what the grid already shows.
                                Select Case Hedar.ComType
                                    Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                        If TxtSysNo2.Text = Nothing Then
                                            DataGridView1.Rows(0).Cells(0).Value = Nothing
                                        Else
                                            SN0 = Val(TxtSysNo2.Text) + 19
                                            WK_S = TxtSysNo2.Text & My.Resources.msg099 & Format(SN0, "")
                                            Hedar.SetClm5Para(0) = WK_S
                                            DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                        End If
                                        DataGridView1.Rows(0).Cells(1).Value = Hedar.SetClm1Para(0)
                                        DataGridView1.Rows(0).Cells(4).Value = Hedar.SetClm2Para(0)
                                        ' Row 0's column 5 is "2", the value the rebuild loop
                                        ' gives as r + 2 at r = 0, so a refresh and a rebuild
                                        ' agree on row 0.
                                        Hedar.SetClm3Para(0) = Format(2, "")
                                        DataGridView1.Rows(0).Cells(5).Value = Hedar.SetClm3Para(0)
                                    ' For types 0 to 2, row 0 takes the typed address as it
                                    ' stands, and PLC_Addres_Old records the same text.
                                    Case Else
                                        'チェックONではない
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                        DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                        Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                End Select
                            End If
                            ' Clearing the flag after the build means the next visit refreshes
                            ' only row 0, unless something above sets the flag again.
                            Hedar.StartPara_flg = False
                        Else
                            '表データ作成
                            If Hedar.StartPara_flg = True Then '状態がフラグで判定いないときは
                                ' With auto-address on, column 0 comes from the stored addresses
                                ' in SetClm5Para rather than being renumbered.
                                DataGridView1.Columns.Clear()
                                ' The grid is made first and then filled row by row from the
                                ' stored arrays, so stored addresses that are not consecutive are
                                ' shown as they are.
                                Call DataGridViewMake()
                                Hedar.Color_Flg = False
                                For r = 0 To Hedar.Max_Count
                                    '表の最大行数分ループ
                                    DataGridView1.Rows(r).Cells(0).Value = Hedar.SetClm5Para(r)
                                    DataGridView1.Rows(r).Cells(1).Value = Hedar.SetClm1Para(r)
                                    DataGridView1.Rows(r).Cells(2).Value = Hedar.SetClm4Para(r)
                                    DataGridView1.Rows(r).Cells(3).Value = Hedar.SetClm45Para(r)
                                    DataGridView1.Rows(r).Cells(4).Value = Hedar.SetClm2Para(r)
                                    DataGridView1.Rows(r).Cells(5).Value = Hedar.SetClm3Para(r)
                                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                                        DataGridView1.Rows(r).Cells(6).Value = Hedar.SetClm6Para(r)
                                    End If
                                    Select Case DataGridView1.Rows(r).Cells(1).Value
                                        Case "RW"
                                            Hedar.MRORW_No(r) = 0
                                        Case "RO"
                                            Hedar.MRORW_No(r) = 1
                                            DataGridView1.Rows(r).Cells(0).Style.BackColor = Color.LightGray
                                            DataGridView1.Rows(r).Cells(1).Style.BackColor = Color.LightGray
                                            DataGridView1.Rows(r).Cells(2).Style.BackColor = Color.LightGray
                                            DataGridView1.Rows(r).Cells(3).Style.BackColor = Color.LightGray
                                            DataGridView1.Rows(r).Cells(4).Style.BackColor = Color.LightGray
                                            DataGridView1.Rows(r).Cells(5).Style.BackColor = Color.LightGray
                                            If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                DataGridView1.Rows(r).Cells(6).Style.BackColor = Color.LightGray
                                            End If
                                        Case Else
                                            Hedar.MRORW_No(r) = 0
                                    End Select
                                    'フリーエリア対応
                                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                                        If Hedar.Color_Flg = False Then
                                            DataGridView1.Rows(r).Cells(6).Value = Hedar.SetClm6Para(r)
                                            WK_data1 = Val(Hedar.SetClm6Para(r))
                                            WK_data2 = 0
                                            If WK_data1 <= 1 Then
                                                Hedar.Color_Flg = False
                                            Else
                                                Hedar.Color_Flg = True
                                                WK_data2 = WK_data2 + 1
                                            End If
                                        Else
                                            DataGridView1.Rows(r).Cells(1).Value = Nothing
                                            DataGridView1.Rows(r).Cells(2).Value = Nothing
                                            DataGridView1.Rows(r).Cells(3).Value = Nothing
                                            DataGridView1.Rows(r).Cells(4).Value = Nothing
                                            DataGridView1.Rows(r).Cells(5).Value = Nothing
                                            DataGridView1.Rows(r).Cells(6).Value = Nothing
                                            Select Case Hedar.SetClm1Para(r)
                                                Case "--"
                                                Case Else
                                                    DataGridView1.Rows(r).Cells(0).ReadOnly = True
                                                    DataGridView1.Rows(r).Cells(1).ReadOnly = True
                                                    DataGridView1.Rows(r).Cells(2).ReadOnly = True
                                                    DataGridView1.Rows(r).Cells(3).ReadOnly = True
                                                    DataGridView1.Rows(r).Cells(4).ReadOnly = True
                                                    DataGridView1.Rows(r).Cells(5).ReadOnly = True
                                                    DataGridView1.Rows(r).Cells(6).ReadOnly = True
                                                    DataGridView1.Rows(r).Cells(0).Style.BackColor = Color.LightBlue
                                                    DataGridView1.Rows(r).Cells(1).Style.BackColor = Color.LightBlue
                                                    DataGridView1.Rows(r).Cells(2).Style.BackColor = Color.LightBlue
                                                    DataGridView1.Rows(r).Cells(3).Style.BackColor = Color.LightBlue
                                                    DataGridView1.Rows(r).Cells(4).Style.BackColor = Color.LightBlue
                                                    DataGridView1.Rows(r).Cells(5).Style.BackColor = Color.LightBlue
                                                    DataGridView1.Rows(r).Cells(6).Style.BackColor = Color.LightBlue
                                            End Select
                                            '連続数チェック
                                            WK_data2 = WK_data2 + 1
                                            If WK_data1 = WK_data2 Then
                                                Hedar.Color_Flg = False
                                                WK_data2 = 0
                                            End If
                                        End If
                                    End If
                                Next r
                                ' Here Data_Clearflg is cleared after the fill loop, while the
                                ' other rebuilds clear it before filling. Either way it ends False
                                ' once a rebuild has run.
                                Hedar.Data_Clearflg = False
                            End If
                            ' Row 0 is rewritten from the start address whether or not the table
                            ' was rebuilt.
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    If TxtSysNo2.Text = Nothing Then
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    Else
                                        SN0 = Val(TxtSysNo2.Text) + 19
                                        WK_S = TxtSysNo2.Text & My.Resources.msg099 & Format(SN0, "")
                                        Hedar.SetClm5Para(0) = WK_S
                                    End If
                                    DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                    DataGridView1.Rows(0).Cells(1).Value = Hedar.SetClm1Para(0)
                                    DataGridView1.Rows(0).Cells(4).Value = Hedar.SetClm2Para(0)
                                    Hedar.SetClm3Para(0) = Format(2, "")
                                    DataGridView1.Rows(0).Cells(5).Value = Hedar.SetClm3Para(0)
                                ' For types 0 to 2, only row 0 is overwritten with the typed
                                ' address. Rows 1 onward keep their stored and shown addresses.
                                Case Else
                                    Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                            End Select
                            ' Unlike the checked branch, this branch leaves PLC_Addres_Old
                            ' unchanged.
                            Hedar.StartPara_flg = False
                        End If

                    Else
                        '表データ作成
                        If Hedar.StartPara_flg = True Then
                            ' In the all-data path a type change reaches this point with
                            ' StartPara_flg already set by the Data_clear step above.
                            DataGridView1.Columns.Clear()
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    'メルセン
                                    'オムロン
                                    Hedar.Max_Count = 24
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False
                                    For r = 0 To Hedar.Max_Count
                                        '表の最大行数分ループ
                                        If TxtSysNo2.Text = Nothing Then
                                            DataGridView1.Rows(r).Cells(0).Value = Nothing
                                        Else
                                            If r = 0 Then
                                                SN0 = Val(TxtSysNo2.Text) + 19
                                                WK_S = TxtSysNo2.Text & My.Resources.msg099 & Format(SN0, "")
                                            Else
                                                SN0 = Val(TxtSysNo2.Text) + 20 * r
                                                WK_S = Format(SN0, "") & My.Resources.msg099 & Format(SN0 + 19, "")
                                            End If
                                            ' Ranges are stored as they are shown, so after a type
                                            ' change SetClm5Para holds the new ranges for all 25
                                            ' rows.
                                            Hedar.SetClm5Para(r) = WK_S
                                            DataGridView1.Rows(r).Cells(0).Value = Hedar.SetClm5Para(r)
                                        End If
                                        DataGridView1.Rows(r).Cells(1).Value = Hedar.SetClm1Para(r)
                                        DataGridView1.Rows(r).Cells(4).Value = Hedar.SetClm2Para(r)
                                        Hedar.SetClm3Para(r) = Format(2 + r, "")
                                        DataGridView1.Rows(r).Cells(5).Value = Hedar.SetClm3Para(r)
                                    Next r
                                ' For types 0 to 2 a type change only makes the new grid. Rows are
                                ' not filled from the arrays here, and row 0 gets the typed
                                ' address only when the box is unchecked.
                                Case Else
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False
                                    If Chk_PLC.Checked = False Then
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                        DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                        Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                    End If
                            End Select
                        Else
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    'メルセン
                                    'オムロン
                                    If TxtSysNo2.Text = Nothing Then
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    Else
                                        SN0 = Val(TxtSysNo2.Text) + 19
                                        WK_S = TxtSysNo2.Text & My.Resources.msg099 & Format(SN0, "")
                                        Hedar.SetClm5Para(0) = WK_S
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
                        ' ComType_old is updated only after the table has been built for the new
                        ' type, so the next visit takes the unchanged-type path.
                        Hedar.ComType_old = Hedar.ComType
                        ' With ComType_old updated and the flag cleared, a later visit with the
                        ' same type and inputs takes the refresh-only path.
                        Hedar.StartPara_flg = False
                    End If
                    '----------------------------------------------------
                Else
                    '自己生成の場合
                    If Hedar.ComType = Hedar.ComType_old Then
                        ' In the custom path the rebuild flag comes from a change of address 2 in
                        ' the StartPara check above, or from any earlier request still pending.
                        If Hedar.StartPara_flg = True Then '状態がフラグで判定いないときは
                            '全てのデータと変えた時
                            DataGridView1.Columns.Clear()
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal

                                    ' Types 3 and 4 are again fixed at 25 rows before the grid is
                                    ' made.
                                    Hedar.Max_Count = 24
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False

                                    For r = 0 To Hedar.Max_Count
                                        '表の最大行数分ループ
                                        If TxtSysNo2.Text = Nothing Then
                                            DataGridView1.Rows(r).Cells(0).Value = Nothing
                                        Else
                                            If r = 0 Then
                                                SN0 = Val(TxtSysNo2.Text) + 19
                                                WK_S = TxtSysNo2.Text & My.Resources.msg099 & Format(SN0, "")
                                            Else
                                                SN0 = Val(TxtSysNo2.Text) + 20 * r
                                                WK_S = Format(SN0, "") & My.Resources.msg099 & Format(SN0 + 19, "")
                                            End If
                                            Hedar.SetClm5Para(r) = WK_S
                                            DataGridView1.Rows(r).Cells(0).Value = Hedar.SetClm5Para(r)
                                        End If
                                        DataGridView1.Rows(r).Cells(1).Value = Hedar.SetClm1Para(r)
                                        DataGridView1.Rows(r).Cells(4).Value = Hedar.SetClm2Para(r)
                                        Hedar.SetClm3Para(r) = Format(r + 2, "")
                                        DataGridView1.Rows(r).Cells(5).Value = Hedar.SetClm3Para(r)
                                    Next
                                Case Else
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False

                                    ' With the box unchecked, only row 0 is filled, with every
                                    ' column taken from the stored arrays. Rows 1 onward keep what
                                    ' DataGridViewMake gave them.
                                    If Chk_PLC.Checked = False Then
                                        ' PLC_Addres_Old is set before row 0 is written, so it
                                        ' holds the typed text even if a later statement in this
                                        ' block fails.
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
                                        ' With the box checked, row 0 keeps the start address as
                                        ' typed, and row r gets start + r.
                                        Hedar.Color_Flg = False
                                        For r = 0 To Hedar.Max_Count
                                            '表の最大行数分ループ
                                            'アドレス 1から連番で振る 予めTxtSysNo2.Textに値を入れておく必要あり
                                            If r = 0 Then
                                                Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                                Hedar.SetClm5Para(r) = TxtSysNo2.Text
                                            Else
                                                ' With a start of "100", row 3 gets "103". The
                                                ' number is stored in SetClm5Para as well as shown.
                                                Hedar.SetClm5Para(r) = Format(Val(TxtSysNo2.Text) + r, "")
                                            End If
                                            DataGridView1.Rows(r).Cells(0).Value = Hedar.SetClm5Para(r)
                                            ' Rows typed "--" or left empty are shown blank, but
                                            ' their values in the Hedar arrays are left unchanged.
                                            If Hedar.SetClm1Para(r) = "--" Or Hedar.SetClm1Para(r) = Nothing Then
                                                '取り除いた様になったとき
                                                DataGridView1.Rows(r).Cells(1).Value = Nothing
                                                DataGridView1.Rows(r).Cells(2).Value = Nothing
                                                DataGridView1.Rows(r).Cells(3).Value = Nothing
                                                DataGridView1.Rows(r).Cells(4).Value = Nothing
                                                DataGridView1.Rows(r).Cells(5).Value = Nothing
                                                If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                    DataGridView1.Rows(r).Cells(6).Value = Nothing
                                                End If
                                            Else
                                                DataGridView1.Rows(r).Cells(1).Value = Hedar.SetClm1Para(r)
                                                DataGridView1.Rows(r).Cells(2).Value = Hedar.SetClm4Para(r)
                                                DataGridView1.Rows(r).Cells(3).Value = Hedar.SetClm45Para(r)
                                                DataGridView1.Rows(r).Cells(4).Value = Hedar.SetClm2Para(r)
                                                DataGridView1.Rows(r).Cells(5).Value = Hedar.SetClm3Para(r)
                                                If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                    DataGridView1.Rows(r).Cells(6).Value = Hedar.SetClm6Para(r)
                                                End If
                                            End If
                                            ' Unlike the all-data loops, the RW/RO test here reads
                                            ' the cell after the "--" and empty rows have been
                                            ' blanked. Those rows therefore get MRORW_No 0 and no
                                            ' gray shading.
                                            Select Case DataGridView1.Rows(r).Cells(1).Value
                                                Case "RW"
                                                    Hedar.MRORW_No(r) = 0
                                                Case "RO"
                                                    Hedar.MRORW_No(r) = 1
                                                    DataGridView1.Rows(r).Cells(0).Style.BackColor = Color.LightGray
                                                    DataGridView1.Rows(r).Cells(1).Style.BackColor = Color.LightGray
                                                    DataGridView1.Rows(r).Cells(2).Style.BackColor = Color.LightGray
                                                    DataGridView1.Rows(r).Cells(3).Style.BackColor = Color.LightGray
                                                    DataGridView1.Rows(r).Cells(4).Style.BackColor = Color.LightGray
                                                    DataGridView1.Rows(r).Cells(5).Style.BackColor = Color.LightGray
                                                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                        DataGridView1.Rows(r).Cells(6).Style.BackColor = Color.LightGray
                                                    End If
                                                Case Else
                                                    Hedar.MRORW_No(r) = 0
                                            End Select
                                            'フリーエリア対応
                                            If Hedar.ComType = Hedar.TYPE.ASimate Then
                                                If Hedar.Color_Flg = False Then
                                                    ' For a "--" or empty row that starts no run, the
                                                    ' stored count is written back into column 6 after
                                                    ' being blanked above, so that column shows the
                                                    ' stored value again.
                                                    DataGridView1.Rows(r).Cells(6).Value = Hedar.SetClm6Para(r)
                                                    WK_data1 = Val(Hedar.SetClm6Para(r))
                                                    WK_data2 = 0
                                                    If WK_data1 <= 1 Then
                                                        Hedar.Color_Flg = False
                                                    Else
                                                        Hedar.Color_Flg = True
                                                        WK_data2 = WK_data2 + 1
                                                    End If
                                                Else
                                                    DataGridView1.Rows(r).Cells(1).Value = Nothing
                                                    DataGridView1.Rows(r).Cells(2).Value = Nothing
                                                    DataGridView1.Rows(r).Cells(3).Value = Nothing
                                                    DataGridView1.Rows(r).Cells(4).Value = Nothing
                                                    DataGridView1.Rows(r).Cells(5).Value = Nothing
                                                    DataGridView1.Rows(r).Cells(6).Value = Nothing
                                                    ' A linked row is blanked again whether or not it
                                                    ' was shown above. It is locked unless its stored
                                                    ' type is "--".
                                                    Select Case Hedar.SetClm1Para(r)
                                                        Case "--"
                                                        Case Else
                                                            DataGridView1.Rows(r).Cells(0).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(1).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(2).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(3).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(4).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(5).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(6).ReadOnly = True
                                                            DataGridView1.Rows(r).Cells(0).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(1).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(2).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(3).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(4).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(5).Style.BackColor = Color.LightBlue
                                                            DataGridView1.Rows(r).Cells(6).Style.BackColor = Color.LightBlue
                                                    End Select
                                                    '連続数チェック
                                                    WK_data2 = WK_data2 + 1
                                                    If WK_data1 = WK_data2 Then
                                                        Hedar.Color_Flg = False
                                                        WK_data2 = 0
                                                    End If
                                                End If
                                            End If
                                        Next r
                                    End If

                            End Select
                        Else
                            '初期値の場合
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    ' Without a rebuild the loop runs up to Max_Count as it
                                    ' stands; only the rebuild branches set it to 24. A row past
                                    ' the grid's end raises an error that the handler skips.
                                    For r = 0 To Hedar.Max_Count
                                        '表の最大行数分ループ
                                        If TxtSysNo2.Text = Nothing Then
                                            Hedar.SetClm5Para(r) = TxtSysNo2.Text
                                        Else
                                            If r = 0 Then
                                                SN0 = Val(TxtSysNo2.Text) + 19
                                                WK_S = TxtSysNo2.Text & My.Resources.msg099 & Format(SN0, "")
                                            Else
                                                SN0 = Val(TxtSysNo2.Text) + 20 * r
                                                WK_S = Format(SN0, "") & My.Resources.msg099 & Format(SN0 + 19, "")
                                            End If
                                            Hedar.SetClm5Para(r) = WK_S
                                        End If
                                        DataGridView1.Rows(r).Cells(0).Value = Hedar.SetClm5Para(r)
                                        ' In this path a "--" row is also cleared in the stored
                                        ' arrays, so the marker is gone from SetClm1Para after
                                        ' this pass.
                                        If Hedar.SetClm1Para(r) = "--" Then
                                            '取り除いた様になったとき
                                            Hedar.SetClm1Para(r) = Nothing
                                            DataGridView1.Rows(r).Cells(1).Value = Hedar.SetClm1Para(r)
                                            Hedar.SetClm2Para(r) = Nothing
                                            DataGridView1.Rows(r).Cells(4).Value = Hedar.SetClm2Para(r)
                                        Else
                                            DataGridView1.Rows(r).Cells(1).Value = Hedar.SetClm1Para(r)
                                            DataGridView1.Rows(r).Cells(4).Value = Hedar.SetClm2Para(r)
                                        End If
                                        Hedar.SetClm3Para(r) = Format(r + 2, "")
                                        DataGridView1.Rows(r).Cells(5).Value = Hedar.SetClm3Para(r)
                                    Next
                                ' Types 0 to 2 refresh only row 0 with the typed address in this
                                ' path.
                                Case Else
                                    Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                            End Select
                        End If
                        ' ComType_old is left alone here because it already equals ComType.
                        Hedar.StartPara_flg = False
                    Else
                        ' In the custom path a type change requests no rebuild by itself. The
                        ' rebuild runs only if address 2 changed or a request was pending;
                        ' otherwise the refresh branch below writes into the existing grid.
                        If Hedar.StartPara_flg = True Then
                            '全てのデータと変えた時
                            DataGridView1.Columns.Clear()
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal

                                    Hedar.Max_Count = 24
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False

                                    For r = 0 To Hedar.Max_Count
                                        '表の最大行数分ループ
                                        If TxtSysNo2.Text = Nothing Then
                                            DataGridView1.Rows(r).Cells(0).Value = Nothing
                                        Else
                                            '初期化なし 

                                            If r = 0 Then
                                                SN0 = Val(TxtSysNo2.Text) + 19
                                                WK_S = TxtSysNo2.Text & My.Resources.msg099 & Format(SN0, "")
                                            Else
                                                SN0 = Val(TxtSysNo2.Text) + 20 * r
                                                WK_S = Format(SN0, "") & My.Resources.msg099 & Format(SN0 + 19, "")
                                            End If
                                            Hedar.SetClm5Para(r) = WK_S
                                            DataGridView1.Rows(r).Cells(0).Value = Hedar.SetClm5Para(r)
                                        End If
                                        DataGridView1.Rows(r).Cells(1).Value = Hedar.SetClm1Para(r)
                                        DataGridView1.Rows(r).Cells(4).Value = Hedar.SetClm2Para(r)
                                        Hedar.SetClm3Para(r) = Format(r + 2, "")
                                        DataGridView1.Rows(r).Cells(5).Value = Hedar.SetClm3Para(r)
                                    Next
                                ' As in the all-data path, types 0 to 2 only get a new grid and,
                                ' with the box unchecked, the typed address in row 0.
                                Case Else
                                    Call DataGridViewMake()
                                    Hedar.Data_Clearflg = False

                                    If Chk_PLC.Checked = False Then
                                        Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                        DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                                        Hedar.PLC_Addres_Old = TxtSysNo2.Text
                                    End If
                            End Select
                        Else
                            '初期値の場合
                            Select Case Hedar.ComType
                                ' Unlike the same-type refresh, rows typed "--" keep their stored
                                ' values here and are shown as stored.
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    For r = 0 To Hedar.Max_Count
                                        '表の最大行数分ループ
                                        If TxtSysNo2.Text = Nothing Then
                                            Hedar.SetClm5Para(r) = TxtSysNo2.Text
                                        Else
                                            If r = 0 Then
                                                SN0 = Val(TxtSysNo2.Text) + 19
                                                WK_S = TxtSysNo2.Text & My.Resources.msg099 & Format(SN0, "")
                                            Else
                                                SN0 = Val(TxtSysNo2.Text) + 20 * r
                                                WK_S = Format(SN0, "") & My.Resources.msg099 & Format(SN0 + 19, "")
                                            End If
                                            Hedar.SetClm5Para(r) = WK_S
                                        End If
                                        DataGridView1.Rows(r).Cells(0).Value = Hedar.SetClm5Para(r)
                                        ' Columns 1 and 4 are shown from the arrays unchanged.
                                        ' Column 5 is then recomputed, replacing any stored
                                        ' column-5 value.
                                        DataGridView1.Rows(r).Cells(1).Value = Hedar.SetClm1Para(r)
                                        DataGridView1.Rows(r).Cells(4).Value = Hedar.SetClm2Para(r)
                                        Hedar.SetClm3Para(r) = Format(r + 2, "")
                                        DataGridView1.Rows(r).Cells(5).Value = Hedar.SetClm3Para(r)
                                    Next
                                Case Else
                                    Hedar.SetClm5Para(0) = TxtSysNo2.Text
                                    DataGridView1.Rows(0).Cells(0).Value = Hedar.SetClm5Para(0)
                            End Select
                        End If
                        Hedar.StartPara_flg = False
                        ' As in the all-data path, the type is recorded only after the table has
                        ' been built.
                        Hedar.ComType_old = Hedar.ComType
                    End If

                    '最終状態
                End If

            ' Pages after 3 hide Next, leaving only Back.
            Case Else
                'ボタン表示
                Btn_Next.Visible = False
                Btn_Back.Visible = True

        End Select
        ' This keeps normal flow out of the error label below.
        Exit Sub

' No message is shown and nothing records that a statement failed, so a partly filled grid can
' remain on the page after an error.
Err_TabControl1_Click: '-------------------------------------------------------------
        ' Execution continues after the failing statement, not at the start of the handler.
        Resume Next


    End Sub
#End Region
End Class
