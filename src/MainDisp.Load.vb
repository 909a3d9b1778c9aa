' Prepares the main form when it loads. A named mutex lets only one running copy continue, and a
' second copy shows a message and ends. The UI language sets JE_flg, and the working folder moves
' to the program folder, where a Setdata subfolder is made if it is missing. Every menu, button,
' label and tab caption is then filled from the resource strings. Only the first tab is left
' visible, the data grid is built, the saved communication port is read back from the registry,
' and Timer1 is started with CommState at 0.
Imports GARVINOR.Hedar


Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' 画面ロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MainDisp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any runtime error in this handler jumps to Err_MainDisp_Load, which shows it and resumes
        ' at the statement after the failing one. A failed step is skipped and loading continues.
        On Error GoTo Err_MainDisp_Load

        '初期値
        monitorEnd = False

        '二重起動チェック
        objMutex = New System.Threading.Mutex(False, "TELRELOR-SIF01M")
        ' WaitOne with a zero timeout returns at once. False means another process already owns
        ' the mutex of this name. True makes this process the owner, and the mutex stays
        ' referenced through objMutex.
        If Not (objMutex.WaitOne(0, False)) Then 'すでに起動していると判断する
            '二重起動メッセージ表示
            MessageBox.Show(My.Resources.msg003)
            ' End stops the program immediately, so the mutex handle is closed first.
            objMutex.Close()
            End 'プログラムを終了
        End If

        '言語状態の取得
        Dim cultureInfo As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentUICulture
        Dim culture As String
        ' Only the two-letter language prefix is compared. "ja-JP" gives "ja" and leaves JE_flg
        ' False, while "en-US", or an empty culture name that yields "", sets it True.
        culture = Strings.Left(cultureInfo.Name, 2)
        If culture = "ja" Then
            JE_flg = False
        Else
            JE_flg = True
        End If
        cultureInfo = Nothing

        '初期値
        Load_flg = False
        Kidou_Load_flg = False
        monitorEnd = False
        StepEnd = False
        path = Application.StartupPath

        'ドライブ、ディレクトリの変更
        ChDrive(My.Application.Info.DirectoryPath)
        ' Moving into the program folder makes the relative Dir("Setdata") check below look in the
        ' same place as the absolute MkDir path.
        ChDir(My.Application.Info.DirectoryPath)
        ''Setdata格納フォルダ作成
        If Dir("Setdata", vbDirectory) = "" Then
            'Setdata無かったら作る
            MkDir(My.Application.Info.DirectoryPath & "\Setdata")
        End If

        'ラベル表示名の設定
        Me.Text = My.Resources.msg048

        ' The manager wraps TabControl1 and must exist before the ChangeTabPageVisible calls
        ' further down.
        _tabPageManager = New TabPageManager(Me.TabControl1) '初期タブコントロール処理

        Dim i_dx As Integer

        Me.Menu_File.Text = My.Resources.menumsg001
        Me.Menu_FileSave.Text = My.Resources.menumsg002
        Me.Menu_FileLoad.Text = My.Resources.menumsg003
        Me.Menu_Exit.Text = My.Resources.menumsg004
        Me.Menu_Setting.Text = My.Resources.menumsg005
        Me.Menu_Comitem.Text = My.Resources.menumsg006
        Me.Menu_Help.Text = My.Resources.menumsg007
        Me.Menu_Help2.Text = My.Resources.menumsg007
        Me.Menu_Version.Text = My.Resources.menumsg008

        Me.Btn_Back.Text = My.Resources.btnmsg003
        Me.Btn_Next.Text = My.Resources.btnmsg002
        Me.Btn_End.Text = My.Resources.btnmsg008

        Me.LblWrite.Text = My.Resources.lblmsg001
        Me.LblRead.Text = My.Resources.lblmsg002

        Me.Lbl_Port01.Text = My.Resources.commsg019

        '設定パラメータTAB表示名（タブコントロール使用）
        Me.GroupBox1.Text = My.Resources.msg054
        Me.Label4.Text = My.Resources.msg095
        Me.RbtPara1.Text = My.Resources.msg056
        Me.RbtPara2.Text = My.Resources.msg057
        Me.RbtPara3.Text = My.Resources.msg058
        Me.RbtPara4.Text = My.Resources.msg100
        Me.BtnRead.Text = My.Resources.btnmsg006
        Me.BtnCancel1.Text = My.Resources.btnmsg001    'キャンセル

        '通信状態TAB表示名（タブコントロール使用）
        Me.GroupBox3.Text = My.Resources.msg059
        Me.Label3.Text = My.Resources.msg055
        Me.RbtComm1.Text = My.Resources.csvmsg010
        Me.RbtComm2.Text = My.Resources.csvmsg011
        Me.RbtComm3.Text = My.Resources.csvmsg012
        Me.RbtComm4.Text = My.Resources.csvmsg013
        Me.RbtComm5.Text = My.Resources.csvmsg030

        'システム番号TAB表示名（タブコントロール使用）
        Me.Grbsys.Text = My.Resources.msg046
        Me.LblSysNo1.Text = My.Resources.msg049
        Me.LblSysNo2.Text = My.Resources.msg050
        Me.LblSysNo3.Text = My.Resources.commsg015
        Me.LblSysNo4.Text = My.Resources.msg052
        Me.LblSysNo5.Text = My.Resources.msg059
        Me.Rdb_1.Text = My.Resources.msg093
        Me.Rdb_2.Text = My.Resources.msg094
        Me.Chk_PLC.Text = My.Resources.msg075
        Me.Chk_PLC.Checked = True
        ' The text is four blocks separated by blank lines. In order, each block is headed by the
        ' same resource used for LblSysNo1, LblSysNo2, Chk_PLC and LblSysNo3.
        Me.Lbl_Sheet2.Text = My.Resources.msg049 & vbCrLf & My.Resources.msg109 & vbCrLf & My.Resources.msg110 & vbCrLf & My.Resources.msg111 & vbCrLf & My.Resources.msg112 & vbCrLf & vbCrLf _
                             & My.Resources.msg050 & vbCrLf & My.Resources.msg113 & vbCrLf & vbCrLf _
                             & My.Resources.msg075 & vbCrLf & My.Resources.msg114 & vbCrLf & vbCrLf _
                             & My.Resources.commsg015 & vbCrLf & My.Resources.msg115

        'データ読出し、データ書き込みTAB表示名（タブコントロール使用）
        Me.Label1.Text = My.Resources.msg059
        Me.GrbRW.Text = My.Resources.msg047
        Me.BtnWrite.Text = My.Resources.btnmsg007
        Me.BtnCancel.Text = My.Resources.btnmsg001

        'メニュー項目表示名
        Me.ToolStripMenuItem1.Text = My.Resources.msg084
        Me.ToolStripMenuItem2.Text = My.Resources.msg085
        Me.ToolStripMenuItem3.Text = My.Resources.msg086
        Me.ToolStripMenuItem4.Text = My.Resources.msg087
        Me.ToolStripMenuItem5.Text = My.Resources.msg088
        Me.ToolStripMenuItem6.Text = My.Resources.msg089

        'リソースマネージャの取得
        Dim resourceManager As System.Resources.ResourceManager
        ' Tab captions come from keys made of "tabmsg" plus a three-digit number one above the
        ' page index, so index 0 reads tabmsg001 and index 4 reads tabmsg005. GetString returns
        ' Nothing for a key that does not exist.
        resourceManager = My.Resources.ResourceManager
        'タブラベル表示名の設定
        For i_dx = 0 To TabControl1.TabCount - 1
            '3桁に数字を変換
            TabControl1.TabPages.Item(i_dx).Text = resourceManager.GetString("tabmsg" & Format$(i_dx + 1, "000"))
        Next
        resourceManager = Nothing   'リソースマネージャの破棄

        '各タブの表示/非表示設定
        _tabPageManager.ChangeTabPageVisible(0, True)
        ' Pages 1 to 4 are hidden, so at start only the first tab can be chosen.
        _tabPageManager.ChangeTabPageVisible(1, False)
        _tabPageManager.ChangeTabPageVisible(2, False)
        _tabPageManager.ChangeTabPageVisible(3, False)
        _tabPageManager.ChangeTabPageVisible(4, False)

        'データ読込みシートへ表示するデータグリッドビュー作成
        DataGridViewMake()

        '通信状態の初期値設定
        Me.Label2.Text = My.Resources.csvmsg010
        ' The starting type matches the label just set, which uses the same resource as RbtComm1's
        ' caption.
        ComType = Hedar.TYPE.AB
        '通信ポート設定の取得
        Port_Check = GetSetting(REGNAME1, REGNAME2, "Port_Check", "")
        ' Port_Check defaults to an empty string and Port to COM1. The port is displayed only when
        ' Port_Check is exactly "OK", but Port keeps its value either way.
        Port = GetSetting(REGNAME1, REGNAME2, "Port", "COM1")
        'ポートの値を表示
        If Port_Check = "OK" Then
            '通信ポートを表示
            Me.Lbl_Port02.Text = Port
        Else
            '通信ポート表示をクリア
            Me.Lbl_Port02.Text = Nothing
        End If
        'タイマー起動
        Timer1.Enabled = True
        CommState = 0 '状態はOFFLINE状態
        ' Leaving here keeps a successful load from falling into the error handler below.
        Exit Sub
Err_MainDisp_Load:
        ' The error is shown, and execution continues after the statement that raised it.
        MsgBox(Err.Description, MsgBoxStyle.Critical, My.Resources.msg048)
        Resume Next

    End Sub

End Class
