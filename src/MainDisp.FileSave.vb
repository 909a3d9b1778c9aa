' Saves the form's channel settings as comma-separated text through the Visual Basic file-number
' functions, and builds the grid those settings come from. When the form closes and the user
' confirms, the backup file DataFile is written and the port settings go to the registry. The File
' > Save menu writes the same records to a CSV file the user picks. DataWrite reads rows 0 to
' Max_Count of DataGridView1 and the matching SetClm array entries, so the grid must already hold
' those rows, as DataGridViewMake creates them. ComType picks the header captions and column
' layout in both places, and File > Load hands the chosen path to FileLoad1.
Imports System.IO

Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form

    '************************************************************************************************
    '*  名称                :   MainDisp_FormClosing
    '*  機能                :   終了ボタンクリック時処理
    '*  引数                :   sender As System.Object, e As System.EventArgs
    '*  復帰値              :   
    '************************************************************************************************
    Private Sub MainDisp_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim FileNumber As Integer

        ' From here on, any runtime error jumps to ErrEndPro, which closes the file, marks
        ' DataFile read-only and ends the whole process, so a failed save never returns to the
        ' open form.
        On Error GoTo ErrEndPro
        ' The timer is stopped before the question is shown and restarted only when the user
        ' declines, so no tick fires during the dialog or the save.
        Timer1.Enabled = False

        Dim Result As Integer
        Dim msg As String

        '2019/07/17 変更内容
        '2019/03/04 オリジナルからの変更箇所（開始）
        Call Beep()
        msg = My.Resources.msg001
        '2019/03/04 オリジナルからの変更箇所（終了）
        Result = MsgBox(msg, vbQuestion + vbYesNo, My.Resources.msg002)
        ' Any answer but Yes keeps the form open through e.Cancel and resumes the timer, and
        ' nothing is written.
        If Result <> vbYes Then
            e.Cancel = True
            Timer1.Enabled = True
            Exit Sub
        End If
        '終了処理
        FileClose(FileNumber)

        'エラー処理
        ChDrive(My.Application.Info.DirectoryPath)
        ' Drive and directory are both moved to the program folder, so a DataFile path written
        ' relative to the current directory resolves there.
        ChDir(My.Application.Info.DirectoryPath)
        End_flg = True

        ' A Const can only take a constant value, so DataFile must itself be a constant; the error
        ' handler also uses FilePath.
        Const FilePath As String = DataFile 'バックアップファイル の存在するパス'
        Dim FileAtt As FileAttribute

        'バックアップファイルの属性解除。(属性が読み取り専用のままだと上書き保存ができない為)'
        If File.Exists(FilePath) = True Then
            ' Only the read-only bit is cleared and the other bits are written back. For example,
            ' ReadOnly plus Archive (1 + 32 = 33) becomes 32, leaving the file writable with its
            ' archive flag kept.
            FileAtt = GetAttr(FilePath)
            FileAtt = FileAtt And (Not FileAttribute.ReadOnly)
            SetAttr(FilePath, FileAtt)
        End If

        'ファイル書込みオープン
        FileNumber = FreeFile()

        ' OpenMode.Output creates the file or empties an existing one, so the old backup content
        ' is gone as soon as this open succeeds.
        FileOpen(FileNumber, FilePath, OpenMode.Output)

        ' DataWrite writes every record to the open number, and the file is closed before its
        ' attribute is set back to read-only.
        DataWrite(FileNumber)
        FileClose(FileNumber)

        '書込みが完了した時点で属性を読み取り専用にする。
        File.SetAttributes(FilePath, FileAttributes.ReadOnly)

        '2019/06/12 追記（開始）

        ' 初期起動のポート情報をレジストに書き込む(終了時)
        Call SaveSetting(REGNAME1, REGNAME2, "Port", Port)
        ' SaveSetting stores the values in the current user's Visual Basic program-settings area
        ' of the registry, under REGNAME1 as the application and REGNAME2 as the section.
        Call SaveSetting(REGNAME1, REGNAME2, "Port_Check", Port_Check)

        '2019/06/12 追記（終了）
        monitorEnd = True
        ' Without this Exit Sub, a successful close would run on into ErrEndPro and end the
        ' process through End.
        Exit Sub

' The handler is reached only by a runtime error after On Error; End then stops the application at
' once, without finishing the normal closing path.
ErrEndPro:
        FileClose(FileNumber)
        ' The read-only attribute is restored on the error path as well, so the file is left
        ' read-only whichever way this handler exits.
        File.SetAttributes(FilePath, FileAttributes.ReadOnly)
        monitorEnd = True
        End
    End Sub

    '************************************************************************************************
    '*  名称                :   DataWrite
    '*  機能                :   Writes the records of Backup.dat (also File > Save)
    '*  引数                :   FileNumber As Integer (a file opened for Output)
    '*  復帰値              :   
    '************************************************************************************************
    Private Sub DataWrite(ByVal FileNumber As Integer)

        ' For SE and Contal, Max_Count itself is capped, not just this loop. A value of 63 becomes
        ' 24, so 25 rows (indexes 0 to 24) are written, and every later use of Max_Count sees 24.
        Select Case ComType
            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                If Max_Count > 24 Then
                    Max_Count = 24
                End If
            Case Else
        End Select

        'タイトル
        Write(FileNumber, My.Resources.msg063)
        ' Write puts a quoted field and a comma, and WriteLine ends the record, so each header
        ' line holds a label field followed by its value. Here the value is the four-part assembly
        ' version.
        WriteLine(FileNumber, My.Application.Info.Version.ToString)

        'ログ作成日時
        Write(FileNumber, My.Resources.csvmsg002)
        ' The timestamp has minute precision, with no seconds, in year/month/day order, and is
        ' stored as one field.
        WriteLine(FileNumber, Format(Now, "yyyy/MM/dd") & " " & Format(Now, "HH:mm"))

        'システムNo.1,2
        Write(FileNumber, LblSysNo1.Text)
        WriteLine(FileNumber, TxtSysNo1.Text)
        Write(FileNumber, LblSysNo2.Text)
        WriteLine(FileNumber, TxtSysNo2.Text)

        'Modbus設定'
        Write(FileNumber, LblSysNo3.Text)
        WriteLine(FileNumber, Modbus_flg)
        'シリアル通信'
        Write(FileNumber, LblSysNo4.Text)
        WriteLine(FileNumber, TxtSysNo4.Text)

        '機種名情報'
        Write(FileNumber, LblSysNo5.Text)
        WriteLine(FileNumber, Format(ComType, ""))

        '列数'
        WriteLine(FileNumber, "")

        'タイトル行'
        Write(FileNumber, My.Resources.csvmsg003)
        ' Every branch writes eight captions after csvmsg003, so the title row has nine fields,
        ' the same as each data row below (channel number plus eight values). The captions follow
        ' the header texts DataGridViewMake sets for the same ComType.
        Select Case ComType
            Case Hedar.TYPE.AB
                Write(FileNumber, My.Resources.csvmsg004)
                Write(FileNumber, My.Resources.csvmsg005)
                Write(FileNumber, My.Resources.csvmsg006)
                Write(FileNumber, My.Resources.csvmsg007)
                Write(FileNumber, My.Resources.csvmsg008)
                Write(FileNumber, My.Resources.csvmsg009)
                Write(FileNumber, My.Resources.csvmsg026)
                WriteLine(FileNumber, My.Resources.msg096)

            Case Hedar.TYPE.ASimate
                Write(FileNumber, My.Resources.csvmsg004)
                Write(FileNumber, My.Resources.csvmsg005)
                Write(FileNumber, My.Resources.csvmsg006)
                Write(FileNumber, My.Resources.csvmsg007)
                Write(FileNumber, My.Resources.csvmsg008)
                Write(FileNumber, My.Resources.csvmsg009)
                Write(FileNumber, My.Resources.csvmsg014)
                WriteLine(FileNumber, My.Resources.msg096)

            Case Hedar.TYPE.AnyWire
                Write(FileNumber, My.Resources.csvmsg004)
                Write(FileNumber, My.Resources.csvmsg005)
                Write(FileNumber, My.Resources.csvmsg017)
                Write(FileNumber, My.Resources.csvmsg026)
                Write(FileNumber, My.Resources.csvmsg018)
                Write(FileNumber, My.Resources.csvmsg026)
                Write(FileNumber, My.Resources.csvmsg026)
                WriteLine(FileNumber, My.Resources.msg096)

            Case Else
                Write(FileNumber, My.Resources.csvmsg032)
                Write(FileNumber, My.Resources.csvmsg005)
                Write(FileNumber, My.Resources.csvmsg026)     'Blank
                Write(FileNumber, My.Resources.csvmsg026)     'Blank
                Write(FileNumber, My.Resources.csvmsg008)
                Write(FileNumber, My.Resources.csvmsg009)
                Write(FileNumber, My.Resources.csvmsg026)     'Blank
                WriteLine(FileNumber, My.Resources.msg096)

        End Select

        ' Every index from 0 to Max_Count is read from the grid, so the grid must have at least
        ' Max_Count + 1 rows. Otherwise the error goes back to the caller.
        For i = 0 To Max_Count

            'チャネルNo.
            Write(FileNumber, (i + 1).ToString)

            ' Non-ASimate rows are taken from the grid cells, while ASimate rows are taken from
            ' the SetClm arrays instead.
            If ComType <> Hedar.TYPE.ASimate Then
                ' Cells 0 to 4 go out through Case Else, cell 5 follows the "RO" rule, 6 is always
                ' an empty field, and 7 writes the flag and ends the line.
                For j = 0 To 7
                    Select Case j
                        Case 5
                            ' An empty cell is written as an empty field, so the field count of
                            ' the row stays at nine.
                            If DataGridView1.Rows(i).Cells(j).Value = Nothing Then
                                Write(FileNumber, "")
                            Else
                                ' When SetClm1Para for this row is "RO", column 5 is saved as "0"
                                ' instead of the cell text, so that array must have at least
                                ' Max_Count + 1 entries.
                                If SetClm1Para(i) = "RO" Then
                                    Write(FileNumber, "0")
                                Else
                                    Write(FileNumber, DataGridView1.Rows(i).Cells(j).Value)
                                End If
                            End If
                        Case 6
                            Write(FileNumber, "")
                        Case 7
                            ' The flag field depends on cell 1: a row whose cell 1 is empty gets
                            ' an empty flag field, whatever Talvilio_flg(i) holds.
                            If DataGridView1.Rows(i).Cells(1).Value = Nothing Then
                                WriteLine(FileNumber, "")
                            Else
                                WriteLine(FileNumber, Format(Talvilio_flg(i), ""))
                            End If
                        Case Else
                            If DataGridView1.Rows(i).Cells(j).Value = Nothing Then
                                Write(FileNumber, "")
                            Else
                                Write(FileNumber, DataGridView1.Rows(i).Cells(j).Value)
                            End If
                    End Select
                Next j
            Else
                ' Saving changes the arrays in place: a Nothing entry becomes "", and a
                ' SetClm3Para entry of "RO" is overwritten with "0". After a save that entry no
                ' longer reads "RO".
                If SetClm5Para(i) = Nothing Then
                    SetClm5Para(i) = ""
                End If
                If SetClm1Para(i) = Nothing Then
                    SetClm1Para(i) = ""
                End If
                If SetClm4Para(i) = Nothing Then
                    SetClm4Para(i) = ""
                End If
                If SetClm45Para(i) = Nothing Then
                    SetClm45Para(i) = ""
                End If
                If SetClm2Para(i) = Nothing Then
                    SetClm2Para(i) = ""
                End If
                If SetClm3Para(i) = Nothing Then
                    SetClm3Para(i) = ""
                Else
                    If SetClm3Para(i) = "RO" Then
                        SetClm3Para(i) = "0"
                    End If
                End If
                If SetClm6Para(i) = Nothing Then
                    SetClm6Para(i) = ""
                End If
                ' The fields go out in the order 5, 1, 4, 45, 2, 3, 6; this is the file's column
                ' order, not the numeric order of the array names.
                Write(FileNumber, SetClm5Para(i))
                Write(FileNumber, SetClm1Para(i))
                Write(FileNumber, SetClm4Para(i))
                Write(FileNumber, SetClm45Para(i))
                Write(FileNumber, SetClm2Para(i))
                Write(FileNumber, SetClm3Para(i))
                Write(FileNumber, SetClm6Para(i))
                ' The same cell-1 rule as the other branch decides whether the flag is written.
                If DataGridView1.Rows(i).Cells(1).Value = Nothing Then
                    WriteLine(FileNumber, "")
                Else
                    WriteLine(FileNumber, Format(Talvilio_flg(i), ""))
                End If
            End If
        Next i
    End Sub

    '************************************************************************************************
    '*  名称                :   DataGridViewMake
    '*  機能                :   DataGridView作成処理
    '*  引数                :   
    '*  復帰値              :   
    '************************************************************************************************

    Private Sub DataGridViewMake()

        Dim i As Integer
        Dim setClmNum As Integer
        Dim lastRowNo As Integer

        ' Six text columns are always added, and a seventh only for ASimate. The sort loop at the
        ' end therefore runs to 5 + setClmNum.
        Dim clm1 As New DataGridViewTextBoxColumn
        Dim clm2 As New DataGridViewTextBoxColumn
        Dim clm3 As New DataGridViewTextBoxColumn
        Dim clm4 As New DataGridViewTextBoxColumn
        Dim clm5 As New DataGridViewTextBoxColumn
        Dim clm6 As New DataGridViewTextBoxColumn
        Dim clm7 As New DataGridViewTextBoxColumn


        '-------------------------------------------------------------
        '２．DataGridViewのカラムのプロパティセットする
        '-------------------------------------------------------------
        With DataGridView1
            clm1.DataPropertyName = "Clm1"        '表示するテーブルのフィールド名
            clm1.Name = "Clm1"                    'カラムのデフォルト名
            clm1.HeaderText = "Clm1"              'カラムのヘッダーにセットする名前
            .Columns.Add(clm1)

            clm2.DataPropertyName = "Clm2"        '表示するテーブルのフィールド名
            clm2.Name = "Clm2"                    'カラムのデフォルト名
            clm2.HeaderText = "Clm2"              'カラムのヘッダーにセットする名前
            .Columns.Add(clm2)

            clm3.DataPropertyName = "Clm3"        '表示するテーブルのフィールド名
            clm3.Name = "Clm3"                    'カラムのデフォルト名
            clm3.HeaderText = "Clm3"              'カラムのヘッダーにセットする名前
            .Columns.Add(clm3)

            clm4.DataPropertyName = "Clm4"        '表示するテーブルのフィールド名
            clm4.Name = "Clm4"                    'カラムのデフォルト名
            clm4.HeaderText = "Clm4"              'カラムのヘッダーにセットする名前
            .Columns.Add(clm4)

            clm5.DataPropertyName = "Clm5"        '表示するテーブルのフィールド名
            clm5.Name = "Clm5"                    'カラムのデフォルト名
            clm5.HeaderText = "Clm5"              'カラムのヘッダーにセットする名前
            .Columns.Add(clm5)

            clm6.DataPropertyName = "Clm6"        '表示するテーブルのフィールド名
            clm6.Name = "Clm6"                    'カラムのデフォルト名
            clm6.HeaderText = "Clm6"              'カラムのヘッダーにセットする名前
            .Columns.Add(clm6)

            If ComType = Hedar.TYPE.ASimate Then
                clm7.DataPropertyName = "Clm7"        '表示するテーブルのフィールド名
                clm7.Name = "Clm7"                    'カラムのデフォルト名
                clm7.HeaderText = "Clm7"              'カラムのヘッダーにセットする名前
                .Columns.Add(clm7)
            End If

            'ヘッダーテキスト設定
            Select Case ComType
                ' The placeholder "Clm" header texts set above are replaced here; csvmsg026 fills
                ' the columns marked Blank.
                Case Hedar.TYPE.AB    '2019/03/04 正式発売版から変更箇所。"RI-SA01"追加。（開始）
                    .Columns(0).HeaderText = My.Resources.csvmsg004
                    .Columns(1).HeaderText = My.Resources.csvmsg005
                    .Columns(2).HeaderText = My.Resources.csvmsg006
                    .Columns(3).HeaderText = My.Resources.csvmsg007
                    .Columns(4).HeaderText = My.Resources.csvmsg008
                    .Columns(5).HeaderText = My.Resources.csvmsg009
                Case Hedar.TYPE.ASimate
                    .Columns(0).HeaderText = My.Resources.csvmsg004
                    .Columns(1).HeaderText = My.Resources.csvmsg005
                    .Columns(2).HeaderText = My.Resources.csvmsg006
                    .Columns(3).HeaderText = My.Resources.csvmsg007
                    .Columns(4).HeaderText = My.Resources.csvmsg008
                    .Columns(5).HeaderText = My.Resources.csvmsg009
                    .Columns(6).HeaderText = My.Resources.csvmsg014
                Case Hedar.TYPE.AnyWire
                    .Columns(0).HeaderText = My.Resources.csvmsg004
                    .Columns(1).HeaderText = My.Resources.csvmsg005
                    .Columns(2).HeaderText = My.Resources.csvmsg017
                    .Columns(3).HeaderText = My.Resources.csvmsg026     'Blank
                    .Columns(4).HeaderText = My.Resources.csvmsg018
                    .Columns(5).HeaderText = My.Resources.csvmsg026     'Blank
                Case Else    'RI-TA01以降
                    .Columns(0).HeaderText = My.Resources.csvmsg032
                    .Columns(1).HeaderText = My.Resources.csvmsg005
                    .Columns(2).HeaderText = My.Resources.csvmsg026     'Blank
                    .Columns(3).HeaderText = My.Resources.csvmsg026     'Blank
                    .Columns(4).HeaderText = My.Resources.csvmsg008
                    .Columns(5).HeaderText = My.Resources.csvmsg009
                    '2019/03/04 正式発売版から変更箇所JNIKMON-3。（終了）
            End Select

            '-------Backup読込でない場合、外部読込でない場合、起動時再読込でない場合-------------------------
            If Load_flg = False Then
                ' Every path adds rows 0 to Max_Count, numbered 1 to Max_Count + 1, with one
                ' exception. When RbtPara2 is unchecked, Chk_PLC is checked and the type is AB,
                ' ASimate or AnyWire, the row count comes from TextBox1 and Max_Count is reset to
                ' match.
                If Kidou_Load_flg = False Then
                    '起動時のダイアログ。現在のPLC設定を読み込むかを選択するダイアログ。CANCELボタンクリック時でも0ｸﾘｱが実行される。
                    If RbtPara2.Checked = True Then

                        '既設器でない場合
                        For i = 0 To Max_Count
                            ' Rows are appended, so .Rows(i) is the row just added only if the
                            ' grid had no rows before this call.
                            DataGridView1.Rows.Add()
                            .Rows(i).HeaderCell.Value = (i + 1).ToString
                        Next i
                    Else
                        If Chk_PLC.Checked = False Then
                            Select Case ComType
                                Case Hedar.TYPE.AB, Hedar.TYPE.ASimate, Hedar.TYPE.AnyWire
                                    For i = 0 To Max_Count                      'Max_Count 59 -> 63 Mod 2013.09.10
                                        DataGridView1.Rows.Add()
                                        .Rows(i).HeaderCell.Value = (i + 1).ToString
                                    Next i
                                Case Else
                                    For i = 0 To Max_Count
                                        DataGridView1.Rows.Add()
                                        .Rows(i).HeaderCell.Value = (i + 1).ToString
                                    Next i
                            End Select

                        Else
                            Select Case ComType
                                Case Hedar.TYPE.AB, Hedar.TYPE.ASimate, Hedar.TYPE.AnyWire
                                    If TextBox1.Text <> Nothing Then
                                        ' TextBox1 "64" gives lastRowNo 63 and 64 rows, while an
                                        ' empty box gives 499 and 500 rows. Non-numeric text gives
                                        ' Val 0, so lastRowNo is -1, no row is added and Max_Count
                                        ' becomes -1.
                                        lastRowNo = CInt(Val(TextBox1.Text) - 1)
                                    Else
                                        lastRowNo = 499
                                    End If
                                    For i = 0 To lastRowNo                     'Max_Count 59 -> 63 Mod 2013.09.10
                                        DataGridView1.Rows.Add()
                                        .Rows(i).HeaderCell.Value = (i + 1).ToString
                                        ' Column 0 and SetClm5Para receive consecutive numbers
                                        ' counted from TxtSysNo2. With "100", row 0 gets "100",
                                        ' row 1 "101", and so on.
                                        SetClm5Para(i) = Format(Val(TxtSysNo2.Text) + i, "")
                                        .Rows(i).Cells(0).Value = SetClm5Para(i)
                                    Next i
                                    ' Max_Count takes the new last index, so DataWrite and the
                                    ' other loops over Max_Count cover exactly these rows.
                                    Max_Count = lastRowNo
                                Case Else
                                    For i = 0 To Max_Count                      'Max_Count 59 -> 63 Mod 2013.09.10
                                        DataGridView1.Rows.Add()
                                        .Rows(i).HeaderCell.Value = (i + 1).ToString
                                    Next i
                            End Select
                        End If
                    End If
                Else
                    For i = 0 To Max_Count                      'Max_Count 59 -> 63 Mod 2013.09.10
                        DataGridView1.Rows.Add()
                        .Rows(i).HeaderCell.Value = (i + 1).ToString
                    Next i
                End If 'Kidou_Load_flg = True Then
            Else
                For i = 0 To Max_Count                      'Max_Count 59 -> 63 Mod 2013.09.10
                    DataGridView1.Rows.Add()
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next i
            End If 'Load_flg=True Then
            '２．DataGridViewのその他プロパティをセットする
            '-------------------------------------------------------------
            '行ヘッダーの幅の自動調整
            .AutoResizeRowHeadersWidth( _
            DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)

            '行ヘッダーの幅をカスタマイズする方法
            .RowHeadersWidth = 50

            'カラム幅設定
            Select Case ComType
                ' setClmNum is 1 only for ASimate, matching its seventh column; the other layouts
                ' have six columns.
                Case Hedar.TYPE.ASimate
                    .Columns(0).Width = 100
                    .Columns(1).Width = 70
                    .Columns(2).Width = 120   '150 Mod 2013.08.30
                    .Columns(3).Width = 100
                    .Columns(4).Width = 100
                    .Columns(5).Width = 100
                    .Columns(6).Width = 130   'Mod 2013.08.30
                    setClmNum = 1
                Case Hedar.TYPE.AnyWire
                    .Columns(0).Width = 100
                    .Columns(1).Width = 60
                    .Columns(2).Width = 270
                    .Columns(3).Width = 70
                    .Columns(4).Width = 200
                    .Columns(5).Width = 70

                    setClmNum = 0
                Case Else
                    .Columns(0).Width = 120
                    .Columns(1).Width = 70
                    .Columns(2).Width = 120   '150 Mod 2013.08.30
                    .Columns(3).Width = 100
                    .Columns(4).Width = 100
                    .Columns(5).Width = 100

                    setClmNum = 0
            End Select

            ' The range is 0 to 5 for six columns and 0 to 6 for seven. Turning sorting off stops
            ' a header click from reordering rows, so row i stays paired with SetClm1Para(i) and
            ' Talvilio_flg(i) in DataWrite.
            For i = 0 To 5 + setClmNum
                .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable    'ソート機能をさせない
            Next i

        End With

    End Sub

    '************************************************************************************************
    '*  名称                :   FileSaveToolStripMenuItem_Click
    '*  機能                :   ファイル保存メニュークリック時処理
    '*  引数                :   sender As System.Object, e As System.EventArgs
    '*  復帰値              :   
    '************************************************************************************************
    Private Sub FileSaveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles Menu_FileSave.Click

        '********* キャンセルボタン（適用どうかを解除）*********
        Set_Cancelflg = False

        ' FileSave sets Set_Cancelflg when its dialog is cancelled. The flag is cleared before the
        ' call and again after it, so it is False when this handler returns either way.
        Call FileSave()

        '********* キャンセルボタン（適用どうかを解除）*********
        If Set_Cancelflg = True Then
            Set_Cancelflg = False
        End If

    End Sub

    '************************************************************************************************
    '*  名称                :   FileSave
    '*  機能                :   Asks for a CSV file in Setdata and writes the data to it
    '*  引数                :   
    '*  復帰値              :   
    '************************************************************************************************
    Private Sub FileSave()

        Dim FileNumber As Integer

        ' The dialog starts in the Setdata folder next to the program and lists only .csv files.
        SaveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath & "\Setdata"
        SaveFileDialog1.Filter = "CSV (*.csv)|*.csv"
        ' A cancel is told to the caller through Set_Cancelflg.
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then
            ' A cancel returns here without opening any file.
            Set_Cancelflg = True
            Exit Sub
        End If

        FileNumber = FreeFile()
        ' Output mode creates or empties the chosen file. Unlike the closing path, no attribute is
        ' cleared or set here.
        FileOpen(FileNumber, SaveFileDialog1.FileName, OpenMode.Output)
        DataWrite(FileNumber)
        FileClose(FileNumber)

    End Sub

    '************************************************************************************************
    '*  名称                :   Menu_FileLoad_Click
    '*  機能                :   Asks for a CSV file in Setdata and loads it as FileLoad1 loads Backup.dat
    '*  引数                :   sender As System.Object, e As System.EventArgs
    '*  復帰値              :   
    '************************************************************************************************
    Private Sub Menu_FileLoad_Click(sender As System.Object, e As System.EventArgs) Handles Menu_FileLoad.Click

        ' Loading uses the same folder and filter as saving. Only OK passes the path to FileLoad1,
        ' and a cancel does nothing.
        OpenFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath & "\Setdata"
        OpenFileDialog1.Filter = "CSV (*.csv)|*.csv"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            FileLoad1(OpenFileDialog1.FileName)
        End If

    End Sub
End Class
