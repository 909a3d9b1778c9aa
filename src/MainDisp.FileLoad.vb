' Loads a saved configuration into the form and keeps the grid's RW, RO and -- levels consistent
' while they are edited. FileLoad1 reads a fixed header and then nine-value rows into the SetClm
' arrays, ComType and the system data, and then calls LoadDataDisp. LoadDataDisp rebuilds the grid
' from those arrays, derives per-row numbers, marks ASimate free areas, clears the unused slots
' and unlocks the tabs. Choosing a value in the column-2 combo runs a cascade that raises
' lower-level rows below the edited row and lowers higher-level rows above it. A mouse click on a
' cell checks per-type and read-only rules before it opens the SubDisp_Set dialog. Option Strict
' Off lets cell values, which are Object, be compared directly with strings.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads Backup.dat (or the file given) into the header controls and the 500-slot row arrays,
    ''' then fills the grid. Fields are read strictly in file order, so adding, dropping or
    ''' reordering any field shifts every value after it. Any failure jumps to Err_, which shows
    ''' msg009, closes the file and clears Load_flg and Color_Flg. Values assigned before the
    ''' failure are left in place; the grid is rebuilt only after the whole file is read.
    ''' </summary>
    Private Sub FileLoad1(Optional ByVal FileName As String = DataFile)

        Dim FileNumber As Integer        'ファイル番号
        Dim MsgText1 As String            '編集したレコード文字列

        Dim i As Integer
        Dim wBuff As String

        ' Every read error lands in Err_, including a missing file or a file that ends partway
        ' through a row; no single field is retried or skipped.
        On Error GoTo Err_

        ' Switching to the program's own drive and folder makes a relative FileName, such as the
        ' default DataFile, resolve there rather than in whatever the current directory was.
        ChDrive(My.Application.Info.DirectoryPath)
        ChDir(My.Application.Info.DirectoryPath)

        VB.FileSystem.FileClose(FileNumber)
        MsgText1 = ""

        'ファイル1（一覧表）読み込み
        FileNumber = VB.FileSystem.FreeFile()
        'ファイルオープン処理
        VB.FileSystem.FileOpen(FileNumber, FileName, OpenMode.Input)
        'タイトルの読み込み
        VB.FileSystem.Input(FileNumber, MsgText1)
        ' The title takes two values. The header loop below takes 22 more: two each for entries 0
        ' to 5 and one each for entries 6 to 15. Row data therefore starts at the 25th value.
        VB.FileSystem.Input(FileNumber, MsgText1)

        ' In each two-value entry the first value is overwritten before use, so only the second is
        ' kept.
        For i = 0 To 15
            Select Case i
                Case 1 '投光盤No
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    TxtSysNo1.Text = MsgText1
                    System_data1 = MsgText1
                Case 2 '投光盤No
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    TxtSysNo2.Text = MsgText1
                    System_data2 = MsgText1
                Case 3 'Modbus 有／無
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    Modbus_flg = MsgText1
                    ' Any value other than "0" or "1" is stored as "0". System_data3 and the
                    ' Modbus radio buttons in LoadDataDisp therefore only ever see those two
                    ' values.
                    Select Case Modbus_flg
                        Case "0", "1"

                        Case Else
                            Modbus_flg = "0"
                    End Select
                    System_data3 = Modbus_flg
                Case 4 '機器名
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    ' The value read for this entry is discarded, and the text box and
                    ' System_data4 are cleared on every load.
                    TxtSysNo4.Text = Nothing
                    System_data4 = Nothing
                Case 5 'Com選択／Contal
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    ' Codes "0" to "3" select AB, ASimate, AnyWire and SE. Any other text,
                    ' including an empty value, selects Contal.
                    Select Case MsgText1
                        Case "0"
                            Hedar.ComType = Hedar.TYPE.AB
                            wBuff = My.Resources.csvmsg010
                        Case "1"
                            Hedar.ComType = Hedar.TYPE.ASimate
                            wBuff = My.Resources.csvmsg011
                        Case "2"
                            Hedar.ComType = Hedar.TYPE.AnyWire
                            wBuff = My.Resources.csvmsg012
                        Case Else
                            If MsgText1 = "3" Then
                                Hedar.ComType = Hedar.TYPE.SE
                                wBuff = My.Resources.csvmsg013
                            Else
                                'コントロールリオ
                                Hedar.ComType = Hedar.TYPE.Contal
                                wBuff = My.Resources.csvmsg030
                            End If
                            ' SE and Contal hold the row limit to 24 here. However, the row loop
                            ' below resets Max_Count to the last row index whenever the file has
                            ' at least one row, so this cap only remains when no rows follow.
                            If Max_Count > 24 Then
                                Max_Count = 24
                            End If
                    End Select
                    Label2.Text = wBuff
                    TxtSysNo5.Text = wBuff
                    System_data5 = wBuff
                ' Entries 6 to 15 are single values that are read and ignored.
                Case 6, 7, 8, 9, 10, 11, 12, 13, 14, 15
                    VB.FileSystem.Input(FileNumber, MsgText1)
                ' Only entry 0 reaches Case Else, and both of its values are discarded.
                Case Else
                    VB.FileSystem.Input(FileNumber, MsgText1)
                    VB.FileSystem.Input(FileNumber, MsgText1)
            End Select
            ' DoEvents lets pending UI events run between header entries while the file is read.
            Application.DoEvents()
        Next i

        i = 0
        ' EOF is tested only before a row. If the file ends partway through a row's nine values,
        ' an error is raised and control goes to Err_, with the earlier rows already stored.
        Do While EOF(FileNumber) = False
            '一覧(No)'
            VB.FileSystem.Input(FileNumber, MsgText1)

            '一覧(0項目名称)'
            VB.FileSystem.Input(FileNumber, MsgText1)
            SetClm5Para(i) = MsgText1

            '一覧(1データタイプ)'
            VB.FileSystem.Input(FileNumber, MsgText1)
            SetClm1Para(i) = MsgText1

            '一覧(2機器)'
            VB.FileSystem.Input(FileNumber, MsgText1)
            SetClm4Para(i) = MsgText1

            '一覧(3機器サブ)'
            VB.FileSystem.Input(FileNumber, MsgText1)
            SetClm45Para(i) = MsgText1

            '一覧(4機器アドレス)'
            VB.FileSystem.Input(FileNumber, MsgText1)
            SetClm2Para(i) = MsgText1

            '一覧(5Byte or  bit)'
            VB.FileSystem.Input(FileNumber, MsgText1)
            SetClm3Para(i) = MsgText1

            ' The seventh value is read for every type, so all types share the same row layout.
            ' Only ASimate keeps it; LoadDataDisp reads it as the free-area count. Other types
            ' store Nothing.
            If Hedar.ComType <> Hedar.TYPE.ASimate Then
                VB.FileSystem.Input(FileNumber, MsgText1)
                SetClm6Para(i) = Nothing
            Else
                VB.FileSystem.Input(FileNumber, MsgText1)
                SetClm6Para(i) = MsgText1
            End If

            VB.FileSystem.Input(FileNumber, MsgText1)
            ' Val turns non-numeric text into 0 instead of raising an error.
            Talvilio_flg(i) = Val(MsgText1)

            MType_No(i) = 0
            ' Max_Count ends as the index of the last row read, which is one less than the row
            ' count; for example, three rows leave it at 2.
            Max_Count = i

            i = i + 1
            Application.DoEvents()
        Loop
        ' Load_flg is cleared on both the success path and the error path.
        Hedar.Load_flg = False
        VB.FileSystem.FileClose(FileNumber)

        ' The grid is built only after the file is closed, using the arrays just filled.
        LoadDataDisp()

        Exit Sub
Err_:
        VB.MsgBox(My.Resources.msg009, MsgBoxStyle.Critical, My.Resources.msg008)

        ' Closing here releases the file number whether the failure happened before or after the
        ' open.
        VB.FileSystem.FileClose(FileNumber)

        Hedar.Load_flg = False
        Hedar.Color_Flg = False

    End Sub

    ''' <summary>
    ''' Shows the rows held in the SetClm arrays, 0 to Max_Count, in the grid and opens the pages up
    ''' to the table, as a loaded file is shown. FileLoad1 and BtnRead_Click call it after filling
    ''' the arrays, ComType and the system data.
    ''' </summary>
    Private Sub LoadDataDisp()

        Dim MsgText1 As String = Nothing
        Dim i As Integer
        Dim wData As Integer
        Dim wPara As Integer
        Dim Color_Cnt As Integer

        '最大値の保存
        Hedar.Max_Count2 = Hedar.Max_Count

        'PLC制御転送Flgの初期化
        Select Case Hedar.ComType
            Case Hedar.TYPE.AB, Hedar.TYPE.ASimate, Hedar.TYPE.AnyWire
                ' A load of exactly 500 rows (last index 499) keeps the PLC check box as it was,
                ' and any other count unchecks it. The visibility of these controls is set again
                ' near the end of this method.
                If Hedar.Max_Count <> 499 Then
                    Chk_PLC.Checked = False
                    TextBox1.Visible = False
                End If
        End Select

        ' Columns are rebuilt for the current ComType before rows are filled. The loop below
        ' indexes rows 0 to Max_Count, so the grid built by DataGridViewMake must hold at least
        ' that many rows.
        DataGridView1.Columns.Clear()
        DataGridViewMake()

        ' Color_Flg tracks an open ASimate free area across loop iterations, so it must start
        ' False for row 0.
        Hedar.Color_Flg = False
        For i = 0 To Hedar.Max_Count

            '一覧(0項目名称)'

            Select Case Hedar.ComType
                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                    ' With no start number, the stored names are shown. With a start number, each
                    ' row's name is replaced by a generated span of 20 numbers, which is also
                    ' written back into SetClm5Para.
                    If TxtSysNo2.Text = Nothing Then
                        If Hedar.SetClm5Para(i) = Nothing Then
                            Me.DataGridView1.Rows(i).Cells(0).Value = Nothing
                        Else
                            Me.DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                        End If
                    Else
                        If i = 0 Then
                            ' Example with TxtSysNo2 set to "100": row 0 shows 100 to 119, row 1
                            ' shows 120 to 139 and row 2 shows 140 to 159. Row i covers base +
                            ' 20*i to base + 20*i + 19, with msg099 between the two numbers.
                            wPara = Val(TxtSysNo2.Text) + 19
                            MsgText1 = TxtSysNo2.Text & My.Resources.msg099 & VB.Format$(wPara)
                        Else
                            wPara = Val(TxtSysNo2.Text) + (20 * i)
                            MsgText1 = VB.Format$(wPara) & My.Resources.msg099 & VB.Format$(wPara + 19)
                        End If
                        Hedar.SetClm5Para(i) = MsgText1
                        Me.DataGridView1.Rows(i).Cells(0).Value = MsgText1
                    End If
                Case Else

                    ' "0000" is treated as no name and shown as an empty cell, while the array
                    ' keeps "0000".
                    If Hedar.SetClm5Para(i) = "0000" Then
                        Me.DataGridView1.Rows(i).Cells(0).Value = Nothing
                    Else
                        Me.DataGridView1.Rows(i).Cells(0).Value = Hedar.SetClm5Para(i)
                    End If
            End Select

            '一覧(1データタイプ)'
            Me.DataGridView1.Rows(i).Cells(1).Value = Hedar.SetClm1Para(i)
            ' The type text sets MRORW_No: RW gives 0, RO gives 1 and anything else gives 2. RO
            ' rows are shaded gray across the data cells, including column 6 on ASimate.
            Select Case Hedar.SetClm1Para(i)
                Case "RW"
                    Hedar.MRORW_No(i) = 0
                Case "RO"
                    Hedar.MRORW_No(i) = 1
                    Me.DataGridView1.Rows(i).Cells(0).Style.BackColor = Color.LightGray
                    Me.DataGridView1.Rows(i).Cells(1).Style.BackColor = Color.LightGray
                    Me.DataGridView1.Rows(i).Cells(2).Style.BackColor = Color.LightGray
                    Me.DataGridView1.Rows(i).Cells(3).Style.BackColor = Color.LightGray
                    Me.DataGridView1.Rows(i).Cells(4).Style.BackColor = Color.LightGray
                    If Hedar.ComType <> Hedar.TYPE.ASimate Then
                        Me.DataGridView1.Rows(i).Cells(5).Style.BackColor = Color.LightGray
                    Else
                        Me.DataGridView1.Rows(i).Cells(5).Style.BackColor = Color.LightGray
                        Me.DataGridView1.Rows(i).Cells(6).Style.BackColor = Color.LightGray
                    End If
                Case Else '"--"
                    Hedar.MRORW_No(i) = 2
            End Select

            '一覧(2機器)'
            Me.DataGridView1.Rows(i).Cells(2).Value = Hedar.SetClm4Para(i)
            ' Val gives 0 for empty or non-numeric text, so a blank device number becomes 0.
            Hedar.MKiki_No(i) = Val(Hedar.SetClm4Para(i))

            '一覧(3機器サブ)'
            Me.DataGridView1.Rows(i).Cells(3).Value = Hedar.SetClm45Para(i)
            Hedar.MKiki_SubNo(i) = Val(Hedar.SetClm45Para(i))
            '一覧(4機器アドレス)'
            Me.DataGridView1.Rows(i).Cells(4).Value = Hedar.SetClm2Para(i)
            ' The first four characters are read as hexadecimal and reduced by one; for example,
            ' "001A" gives 26 and then 25.
            Hedar.MDataItem_No(i) = Val("&H" & VB.Left(Hedar.SetClm2Para(i), 4)) - 1

            Select Case Hedar.ComType
                Case Hedar.TYPE.AnyWire
                    ' AnyWire has no byte/bit value, so it is cleared in the array as well as in
                    ' the grid.
                    Hedar.SetClm3Para(i) = Nothing
                    Me.DataGridView1.Rows(i).Cells(5).Value = SetClm3Para(i)

                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                    ' SE and Contal number column 5 from 2 upward, overwriting the loaded value;
                    ' row i gets i + 2, so row 0 shows "2" and row 5 shows "7". The i = 0 branch
                    ' gives the same result as the general formula.
                    If i = 0 Then
                        Hedar.SetClm3Para(i) = VB.Format$(2)
                        Me.DataGridView1.Rows(i).Cells(5).Value = SetClm3Para(i)
                    Else
                        Hedar.SetClm3Para(i) = VB.Format$(i + 2)
                        Me.DataGridView1.Rows(i).Cells(5).Value = SetClm3Para(i)
                    End If

                Case Else
                    '一覧(5Byte or  bit)'

                    If Hedar.SetClm1Para(i) = "RO" Then
                        ' RO rows get "0" in column 5 whatever the file held.
                        Hedar.SetClm3Para(i) = "0"
                        Me.DataGridView1.Rows(i).Cells(5).Value = SetClm3Para(i)
                    Else
                        Me.DataGridView1.Rows(i).Cells(5).Value = Hedar.SetClm3Para(i)
                    End If
            End Select


            ' On ASimate, a column-6 value above 1 opens a free area. The rows after it, up to
            ' that value minus one, are blanked, locked and shaded light blue. Example: a value of
            ' 3 in row 5 sets Color_Cnt to 1; rows 6 and 7 raise it to 2 and 3, and at 3 the area
            ' closes, so row 8 is handled normally again.
            If Hedar.ComType = Hedar.TYPE.ASimate Then
                If Hedar.Color_Flg = False Then
                    '空きエリア
                    Me.DataGridView1.Rows(i).Cells(6).Value = SetClm6Para(i)
                    ' wData and Color_Cnt are declared outside the loop, so they carry the opening
                    ' row's count into the rows that follow it.
                    wData = Val(Hedar.SetClm6Para(i))
                    Color_Cnt = 0
                    If wData <= 1 Then
                        Hedar.Color_Flg = False
                    Else
                        Hedar.Color_Flg = True
                        Color_Cnt = Color_Cnt + 1
                    End If
                Else
                    ' Only the grid cells are blanked here; the SetClm arrays keep whatever the
                    ' file held for these rows.
                    Me.DataGridView1.Rows(i).Cells(1).Value = Nothing
                    Me.DataGridView1.Rows(i).Cells(2).Value = Nothing
                    Me.DataGridView1.Rows(i).Cells(3).Value = Nothing
                    Me.DataGridView1.Rows(i).Cells(4).Value = Nothing
                    Me.DataGridView1.Rows(i).Cells(5).Value = Nothing
                    Me.DataGridView1.Rows(i).Cells(6).Value = Nothing
                    Me.DataGridView1.Rows(i).Cells(0).ReadOnly = True
                    Me.DataGridView1.Rows(i).Cells(1).ReadOnly = True
                    Me.DataGridView1.Rows(i).Cells(2).ReadOnly = True
                    Me.DataGridView1.Rows(i).Cells(3).ReadOnly = True
                    Me.DataGridView1.Rows(i).Cells(4).ReadOnly = True
                    Me.DataGridView1.Rows(i).Cells(5).ReadOnly = True
                    Me.DataGridView1.Rows(i).Cells(6).ReadOnly = True

                    '空きエリア変更
                    Me.DataGridView1.Rows(i).Cells(0).Style.BackColor = Color.LightBlue
                    Me.DataGridView1.Rows(i).Cells(1).Style.BackColor = Color.LightBlue
                    Me.DataGridView1.Rows(i).Cells(2).Style.BackColor = Color.LightBlue
                    Me.DataGridView1.Rows(i).Cells(3).Style.BackColor = Color.LightBlue
                    Me.DataGridView1.Rows(i).Cells(4).Style.BackColor = Color.LightBlue
                    Me.DataGridView1.Rows(i).Cells(5).Style.BackColor = Color.LightBlue
                    Me.DataGridView1.Rows(i).Cells(6).Style.BackColor = Color.LightBlue

                    '空きエリアの数
                    Color_Cnt = Color_Cnt + 1
                    ' The area closes when the count reaches the opening value. If the rows run
                    ' out first, Color_Flg is still True after the loop.
                    If wData = Color_Cnt Then
                        Hedar.Color_Flg = False
                        Color_Cnt = 0
                    End If
                End If
            End If
            Application.DoEvents()

        Next i

        '以降データクリア
        If i < 500 Then
            ' After the For loop, i is Max_Count + 1, so clearing starts at the first unused slot.
            ' With Max_Count 9, slots 10 to 499 are emptied; with 499, nothing is. This also
            ' clears SetClm2Paras and SetClm4Paras, which nothing in this method fills.
            For i = i To 499
                Hedar.SetClm1Para(i) = Nothing
                Hedar.SetClm2Para(i) = Nothing
                Hedar.SetClm2Paras(i) = Nothing
                Hedar.SetClm3Para(i) = Nothing
                Hedar.SetClm4Para(i) = Nothing
                Hedar.SetClm4Paras(i) = Nothing
                Hedar.SetClm45Para(i) = Nothing
                Hedar.SetClm5Para(i) = Nothing
                Hedar.SetClm6Para(i) = Nothing
            Next i
        End If

        Hedar.ComType_old = Hedar.ComType
        Hedar.StartPara = 1
        Hedar.StartPara_flg = False

        '開始／終了 有効
        For i = 0 To 3
            _tabPageManager.ChangeTabPageVisible(i, True)
        Next i

        '送信PLC制御アサイン 有効／無効（PLC制御）
        Select Case Hedar.ComType
            ' These types show the PLC check box and TextBox1 again, overriding the earlier hide
            ' for a row count other than 500. The checked state set earlier is kept.
            Case Hedar.TYPE.AB, Hedar.TYPE.ASimate, Hedar.TYPE.AnyWire
                Chk_PLC.Visible = True
                TextBox1.Visible = True
            Case Else
                Chk_PLC.Visible = False
                TextBox1.Visible = False
        End Select

        'modbus ON/OFF 有効
        If Hedar.Modbus_flg = "0" Then
            ' FileLoad1 leaves Modbus_flg as "0" or "1", so any value other than "0" selects
            ' Rdb_2.
            Rdb_1.Checked = True
        Else
            Rdb_2.Checked = True
        End If

        'データ一覧選択状態
        TabControl1.SelectTab(3)

        'ＣＯＭ選択 無効
        RbtComm1.Enabled = False
        RbtComm2.Enabled = False
        RbtComm3.Enabled = False
        RbtComm4.Enabled = False

    End Sub

    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick

    End Sub

    ''' <summary>
    ''' Only the column-2 editor gets the selection handler, once, so edits in other columns do not
    ''' start the row cascade. The grid reuses one editing control for its combo columns.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing

        'コンボレックスのイべントを操作する

        '機器セルのときだけ
        If DataGridView1.CurrentCell.ColumnIndex = 2 And TypeOf e.Control Is ComboBox Then

            'コンボボックスコントロールを取得する
            Dim dataComboBox As ComboBox = CType(e.Control, ComboBox)

            'SelectedIndexChangedイベントにハンドラを追加する
            RemoveHandler dataComboBox.SelectedIndexChanged, AddressOf dataGridViewComboBox_SelectedIndexChanged
            ' Removing a handler that was never added has no effect, so removing before adding
            ' keeps exactly one subscription each time the shared editor is shown.
            AddHandler dataComboBox.SelectedIndexChanged, AddressOf dataGridViewComboBox_SelectedIndexChanged

        ElseIf TypeOf e.Control Is ComboBox Then
            RemoveHandler CType(e.Control, ComboBox).SelectedIndexChanged, AddressOf dataGridViewComboBox_SelectedIndexChanged
        End If

    End Sub

    'コンポボックス選択変更
    Private Sub dataGridViewComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        'DataGridViewのコンポボックスコントロール
        Dim dataComboBox As DataGridViewComboBoxEditingControl = DirectCast(sender, DataGridViewComboBoxEditingControl)

        '現在の行より上にデータがあるかの検索
        Dim i1 As Integer
        ' Levels are compared as numbers, RW 0, RO 1 and -- 2, matching the order of the combo's
        ' SelectedIndex.
        Dim UpRORW_No As Integer
        Dim DownRORW_No As Integer

        Dim SKENSAKU As Integer
        Dim Iti As Integer

        ' ASimate starts the upward scan and the span loop at offset 0, so the edited row itself
        ' is included. Other types start at the next row.
        If Hedar.ComType = Hedar.TYPE.ASimate Then
            SKENSAKU = 0
        Else
            SKENSAKU = 1
        End If

        ' Rows below the edited row (Hedar.RowNo) down to row 499 are raised to the new level when
        ' their own level is lower. Example: for rows below reading RW, RO and --, choosing RO
        ' turns the RW row into RO and leaves the others. Choosing -- turns the first two into --
        ' and clears their other cells.
        For i1 = 1 To 499 - Hedar.RowNo
            ' Text other than the three levels leaves the previous row's level in place (0 before
            ' the first row), so such a row is compared as if it had that level.
            If Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).Value = "RW" Then
                DownRORW_No = 0
            ElseIf Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).Value = "RO" Then
                DownRORW_No = 1
            ElseIf Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).Value = "--" Then
                DownRORW_No = 2
            End If

            If dataComboBox.SelectedIndex > DownRORW_No Then
                If dataComboBox.SelectedIndex = 0 Then
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).Value = "RW"
                    ' On ASimate, a row forced to RW gets column 1 locked at "1", and a row forced
                    ' to RO gets column 1 unlocked and emptied.
                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Style.BackColor = Color.LightGray
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).ReadOnly = True
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Value = "1"
                    End If
                ElseIf dataComboBox.SelectedIndex = 1 Then
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).Value = "RO"
                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Style.BackColor = Color.White
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).ReadOnly = False
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Value = Nothing
                    End If

                ElseIf dataComboBox.SelectedIndex = 2 Then
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(0).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).Value = "--"
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(3).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(4).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(5).Value = Nothing

                End If
            End If
        Next

        '上のデータの検索　→　for から for~downtoに変更
        For i1 = SKENSAKU To Hedar.RowNo
            ' Rows above, scanned upward to row 0, are lowered to the new level when their own
            ' level is higher. Example: for rows above reading RW and --, choosing RO leaves the
            ' RW row and turns the -- row into RO.
            If Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(2).Value = "RW" Then
                UpRORW_No = 0
            ElseIf Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(2).Value = "RO" Then
                UpRORW_No = 1
            ElseIf Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(2).Value = "--" Then
                UpRORW_No = 2
            End If

            If UpRORW_No > dataComboBox.SelectedIndex Then
                If dataComboBox.SelectedIndex = 0 Then
                    Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(2).Value = "RW"
                    ' Unlike the downward pass, this pass changes only column 1's lock and colour
                    ' on ASimate and leaves its value alone.
                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                        Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(1).Style.BackColor = Color.LightGray
                        Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(1).ReadOnly = True
                    End If
                ElseIf dataComboBox.SelectedIndex = 1 Then
                    Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(2).Value = "RO"
                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                        Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(1).Style.BackColor = Color.White
                        Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(1).ReadOnly = False
                    End If
                ElseIf dataComboBox.SelectedIndex = 2 Then
                    Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(0).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(1).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(2).Value = "--"
                    Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(3).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(4).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo - i1).Cells(5).Value = Nothing

                End If
            End If

        Next
        ' A number in column 1 of the edited row sets a span that is forced to the new value
        ' whatever its current level. For example, 3 covers the edited row and the two below on
        ' ASimate, but only the two below on other types. Other text, such as "RW", sets none.
        If Me.DataGridView1.Rows(Hedar.RowNo).Cells(1).Value <> Nothing Then
            ' On types other than ASimate, a value of 1 covers no rows, because the loop starts at
            ' offset 1.
            Iti = Val(Me.DataGridView1.Rows(Hedar.RowNo).Cells(1).Value)

            '現在の行より下にデータがある場合
            For i1 = SKENSAKU To Iti - 1
                If dataComboBox.SelectedIndex = 0 Then

                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).Value = "RW"
                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Style.BackColor = Color.LightGray
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).ReadOnly = True
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Value = "1"
                    End If
                ElseIf dataComboBox.SelectedIndex = 1 Then
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).Value = "RO"
                    If Hedar.ComType = Hedar.TYPE.ASimate Then
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Style.BackColor = Color.White
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).ReadOnly = False
                        Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Value = Nothing
                    End If

                ElseIf dataComboBox.SelectedIndex = 2 Then
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(0).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).Value = "--"
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(3).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(4).Value = Nothing
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(5).Value = Nothing

                    ' Forcing -- inside the span also restores white, editable cells in columns 0
                    ' to 5, removing any gray shading or lock left on those columns.
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(0).Style.BackColor = Color.White
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).Style.BackColor = Color.White
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).Style.BackColor = Color.White
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(3).Style.BackColor = Color.White
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(4).Style.BackColor = Color.White
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(5).Style.BackColor = Color.White
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(0).ReadOnly = False
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(1).ReadOnly = False
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(2).ReadOnly = False
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(3).ReadOnly = False
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(4).ReadOnly = False
                    Me.DataGridView1.Rows(Hedar.RowNo + i1).Cells(5).ReadOnly = False

                End If
            Next

        End If

        ' For --, the edited row's other cells are cleared too. For RW or RO, this method writes
        ' to the edited row only on ASimate, through the upward scan or span loop at offset 0.
        If dataComboBox.SelectedIndex = 2 Then
            Me.DataGridView1.Rows(Hedar.RowNo).Cells(0).Value = Nothing
            Me.DataGridView1.Rows(Hedar.RowNo).Cells(1).Value = Nothing
            Me.DataGridView1.Rows(Hedar.RowNo).Cells(2).Value = "--"
            Me.DataGridView1.Rows(Hedar.RowNo).Cells(3).Value = Nothing
            Me.DataGridView1.Rows(Hedar.RowNo).Cells(4).Value = Nothing
            Me.DataGridView1.Rows(Hedar.RowNo).Cells(5).Value = Nothing

        End If

    End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DataGridView1.MouseDown

        Dim SubForm As SubDisp_Set

        Dim HitTest As DataGridView.HitTestInfo

        ' Only hits on a cell are handled; clicks on headers or empty grid space do nothing.
        HitTest = DataGridView1.HitTest(e.X, e.Y)

        If HitTest.Type = DataGridViewHitTestType.Cell Then
            'マウスの下にあるセルへのアクセス
            Hedar.InRow = HitTest.RowIndex
            ' The clicked row and column are stored in Hedar before any check, so they change even
            ' when the click is then refused.
            Hedar.SelectClm = Hedar.InRow
            Hedar.InCol = HitTest.ColumnIndex

            '下の２行を時系列でにしないとカーソルが表示されない
            Me.DataGridView1.Focus()
            Me.DataGridView1.CurrentCell = Me.DataGridView1(Hedar.InCol, Hedar.InRow)

            ' AnyWire refuses columns 3 and 5. SE and Contal refuse columns 2 and 3 with msg026,
            ' and columns 0 and 5 with msg028.
            Select Case Hedar.ComType
                Case Hedar.TYPE.AnyWire
                    If Hedar.InCol = 3 Or Hedar.InCol = 5 Then
                        VB.MsgBox(My.Resources.msg026)
                        Return
                    End If
                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                    If Hedar.InCol = 2 Or Hedar.InCol = 3 Then
                        VB.MsgBox(My.Resources.msg026)
                        Return
                    ElseIf Hedar.InCol = 0 Or Hedar.InCol = 5 Then
                        VB.MsgBox(My.Resources.msg028)
                        Return
                    End If
            End Select

            ' Locked cells, such as rows inside an ASimate free area, are refused with msg015.
            If Me.DataGridView1.Rows(Hedar.InRow).Cells(Hedar.InCol).ReadOnly = True Then
                VB.MsgBox(My.Resources.msg015)
                Exit Sub
            End If

            ' A row whose column 1 holds "--" is refused with msg032 unless that column-1 cell is
            ' itself selected. Both conditions are evaluated, because And does not short-circuit.
            If Me.DataGridView1.Rows(Hedar.InRow).Cells(1).Value = "--" And _
               Me.DataGridView1.Rows(Hedar.InRow).Cells(1).Selected = False Then
                VB.MsgBox(My.Resources.msg032)

            Else

                ' ShowDialog blocks until the dialog closes, after which the dialog is disposed.
                ' While it is open, InRow, InCol and SelectClm still hold this click's cell.
                ARD = 1
                SubForm = New SubDisp_Set
                SubForm.ShowDialog()
                SubForm.Dispose()

            End If

        End If
    End Sub

End Class
