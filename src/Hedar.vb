''' <summary>
''' Holds the program-wide state that forms and routines share through public fields: serial-port
''' settings, protocol control codes, status and mode constants, grid selection positions, and
''' parameter tables. The tables are parallel arrays that all use upper bound 520, so one row index
''' reaches the matching entry in each of them. Most arrays have an "_old" twin with the same name
''' stem and bounds. Nothing here enforces an order of use. Any value written by one caller is seen
''' by every other caller.
''' </summary>
Module Hedar
    Public Const REGNAME1 As String = "TALVILIO LORBEVIO"
    Public Const REGNAME2 As String = "TELRELOR-SIF01M"
    Public monitorEnd As Boolean    ' モニター画面表示中はＴＲＵＥ
    Public Const DataFile As String = "Backup.dat"

    ''' <summary>
    ''' These are the standard ASCII control codes, stored as Integer. Joining one to a String with
    ''' &amp; adds its decimal digits (STX gives "2"), not the control character, so it must be
    ''' turned into a character first.
    ''' </summary>
    Public Const STX As Integer = &H2
    Public Const ETX As Integer = &H3
    Public Const ACK As Integer = &H6
    Public Const NAK As Integer = &H15
    Public Const ESC As Integer = &H1B
    Public Const CR As Integer = &HD
    Public Const LF As Integer = &HA

    ''' <summary>
    ''' timeGetTime returns milliseconds since Windows started as a 32-bit count that wraps. Because
    ''' it is declared As Integer, readings above Integer.MaxValue come back negative.
    ''' </summary>
    Public Declare Function timeGetTime Lib "winmm.dll" () As Integer
    Public Port As String           ' comm空きポート
    ''' <summary>
    ''' Kept as text. CommState codes 2 to 5 match Speed, Parity, Databit and Stopbit, in that
    ''' order.
    ''' </summary>
    Public Speed As String
    Public Parity As String
    Public Databit As String
    Public Stopbit As String
    Public Protocol As String
    Public strAdr As String
    Public strSubAdr As String
    Public Port_Check As String     ' 通信ポートの設定は読めたか
    Public Comopenflg As Boolean    ' COMPortCheck     FLG
    Public Commstopflg As Boolean   ' COMMSTOPフラグはTRUE

    ''' <summary>
    ''' Each timing value has a String form (T_out, Sendtime) and an Integer form (Timeout, S_Time).
    ''' Nothing here keeps the two in step.
    ''' </summary>
    Public T_out As String
    Public Timeout As Integer
    Public Sendtime As String
    Public S_Time As Integer

    Public DataRW As String        ' Ｒ、Ｗデータ
    Public DataNo As String        ' データＮｏ

    Public CommState As Integer     ' 通信失敗時         0:設定正常, 1:PORT不正, 2:BAUD RATE不正, 3:パリティ不正, 4:データ長不正, 5:STOP BIT不正

    ''' <summary>
    ''' The values 10 and 11 do not overlap DONONE and DOCONF (0 and 1), so one status variable can
    ''' hold either set without ambiguity.
    ''' </summary>
    Public Const C_WAIT As Integer = 10      ' ポーリング待機状態
    Public Const C_CONTINUE As Integer = 11  ' ポーリング継続状態

    ' 通信方式 (ComType)
    Public Enum TYPE
        ''' <summary>
        ''' Members carry explicit numbers 0 to 4, so an Integer such as ComType maps to a protocol
        ''' by these numbers.
        ''' </summary>
        AB = 0
        ASimate = 1
        AnyWire = 2
        SE = 3
        Contal = 4
    End Enum

    Public Const DONONE As Integer = 0   '   通信正常
    Public Const DOCONF As Integer = 1   '   エラー

    Public StepEnd As Boolean           ' ステップ終了フラグ

    ' 通信書式関連
    Public Const addres As Integer = &H20
    ''' <summary>
    ''' The address defaults and COMMTYPE_R all share &amp;H20.
    ''' </summary>
    Public Const subaddres As Integer = &H20
    Public Const COMMTYPE_R As Integer = &H20
    Public Const COMMTYPE_W As Integer = &H50      ' P(メモリーパルス)   
    Public Const Ram_2b_rd As Integer = &H61      ' a(2バイトレジスタ)   

    Public ComType As Integer           ' コンフィグ用(ComType=0)、ステップ用(ComType=1)フラグ
    ''' <summary>
    ''' Has the same type and documented meaning as ComType, so the two can be compared directly.
    ''' </summary>
    Public ComType_old As Integer           ' コンフィグ用(ComType=0)、ステップ用(ComType=1)フラグ
    ''' <summary>
    ''' These reuse 0 and 1, the same values as DONONE and DOCONF, so a bare value cannot tell the
    ''' two sets apart.
    ''' </summary>
    Public Const DOSPEED As Integer = &H0  'スピード設定
    Public Const DOPRS As Integer = &H1    '圧縮処理

    ' 一覧表示関連
    Public Const freksyu As Integer = 0
    ''' <summary>
    ''' Consecutive values 0 to 4 give each list item its own index.
    ''' </summary>
    Public Const malut As Integer = 1
    Public Const flgres As Integer = 2
    Public Const kotei01 As Integer = 3
    Public Const kotei02 As Integer = 4

    ' View関連
    Public StartPara As Integer
    Public StartPara_flg As Boolean
    Public Selprotcol As Integer

    Public SelectClm As Short           ' 選択クリック時event判定用

    ' アドレス計算
    Public Adrct As Integer

    ' 詳細設定用
    Public Midle_No As Integer
    Public JE_flg As Boolean
    Public InRow As Integer             ' データgridview行         選択中の行ＮＯ
    Public InCol As Integer             ' データgridview列         選択中の列ＮＯ
    ' ＰＬＣ設定用
    Public RowNo As Integer
    Public RORW_No As Integer
    Public DataItem_No As Integer
    Public Type_No As Integer
    Public Kiki_No As Integer
    Public Kiki_SubNo As Integer
    Public Color_Flg As Boolean
    Public Modbus_flg As String
    Public Auto_address_Flg As Boolean
    Public Auto_address_old_Flg As Boolean
    Public OldData_flg As Boolean
    Public Btn_flg As Boolean
    Public Kiki_flg As Boolean

    ''' <summary>
    ''' An upper bound of 520 means 521 slots, indices 0 through 520.
    ''' </summary>
    Public OldPLCAdCnt(520) As Integer     ' 旧バージョンPLCアドレス設定カウント用変数 
    Public PLC_Addres1 As String
    Public PLC_Addres2 As String
    Public PLC_Addres2_No As Integer
    Public PLC_Addres_New As String
    Public PLC_Addres_Old As String
    Public ARD As Integer

    Public Max_Count As Integer
    Public Maxold_Count As Integer
    Public Max_Count2 As Integer
    Public Read_Count As Integer
    Public Read_flg As Boolean
    Public Load_flg As Boolean
    Public Kidou_Load_flg As Boolean


    ''' <summary>
    ''' Stays Nothing until some code assigns a Mutex, so calling a member before then raises
    ''' NullReferenceException.
    ''' </summary>
    Public objMutex As System.Threading.Mutex
    Public End_flg As Boolean
    Public AdrFileName As String

    Public HelpPath As String

    Public Transmission_flg As Boolean          '　通信中

    Public Set_Cancelflg As Boolean     'パラメータ設定キャンセルフラグ
    Public Data_Clearflg As Boolean     'データ初期化フラグ
    Public System_data1 As String       'ステップ動作データ１
    Public System_data2 As String       'ステップ動作データ２
    Public System_data3 As String       'ステップ動作データ３
    Public System_data4 As String       'ステップ動作データ４
    Public System_data5 As String       'ステップ動作データ５

    Public path As String

    Public Send_Data As String
    Public Recive_Data As String

    Public StartNo As Short            ' コピー元最初選択位置
    Public EndNo As Short              ' コピー元最後選択位置
    Public BackupNo As Short           'ブランク保存
    Public Paste_StartNo As Short      ' 貼付け先最初選択位置
    Public Paste_EndNo As Short
    Public Paste_BackupNo As Short     'ブランク保存
    Public Paste_SelectClm As Short    ' データ貼付け先列位置
    Public Insert_flg As Boolean
    Public Insert_Selectflg As Boolean
    Public Read_Noflg As Boolean
    Public Cont_Selectflg As Boolean

    ''' <summary>
    ''' Both bounds are upper bounds, giving a 6 by 6 table of 36 cells.
    ''' </summary>
    Public contdata(5, 5) As Integer

    ''' <summary>
    ''' Every column array has bound 520, so one index addresses the same row across all of them.
    ''' </summary>
    Public SetClm1Para(520) As String
    Public SetClm2Para(520) As String
    Public SetClm2Paras(520) As String

    Public SetClm3Para(520) As String
    Public SetClm4Para(520) As String
    Public SetClm4Paras(520) As String

    Public SetClm45Para(520) As String
    Public SetClm5Para(520) As String
    Public SetClm6Para(520) As String


    ''' <summary>
    ''' Mirrors the arrays above one for one in name and bounds.
    ''' </summary>
    Public SetClm1Para_old(520) As String
    Public SetClm2Para_old(520) As String
    Public SetClm2Paras_old(520) As String

    Public SetClm3Para_old(520) As String
    Public SetClm4Para_old(520) As String
    Public SetClm4Paras_old(520) As String

    Public SetClm45Para_old(520) As String
    Public SetClm5Para_old(520) As String
    Public SetClm6Para_old(520) As String


    ''' <summary>
    ''' The M-prefixed arrays and Talvilio_flg share bound 520, so each index describes one row.
    ''' </summary>
    Public MRORW_No(520) As Integer            ' SystemClassRowNo        
    ''' <summary>
    ''' Each of these two arrays is 101 by 501. CommandDevice's 501 entries match their second
    ''' dimension.
    ''' </summary>
    Public CommandNo(100, 500) As String
    Public CommandName(100, 500) As String
    Public CommandDevice(500) As String  ' コマンド

    ''' <summary>
    ''' Holds 96 entries, indices 0 to 95.
    ''' </summary>
    Public DeviceName(95) As String
    Public MType_No(520) As Integer            ' SystemClassType_No
    Public MKiki_No(520) As Integer            ' Kiki_No     SystemClassKiki_No
    Public MKiki_SubNo(520) As Integer            ' Kiki_SubNo
    Public MDataItem_No(520) As Integer        ' DataItem_No
    Public Talvilio_flg(520) As Short

    ' 一覧表示
    Public MRORW_No_old(520) As Integer        ' キー定数       SystemClassRowNo        
    Public MType_No_old(520) As Integer        ' 機器定数       SystemClassType_No
    Public MKiki_No_old(520) As Integer        ' 機器定数       SystemClassKiki_No
    Public MKiki_SubNo_old(520) As Integer        ' 機器定数       Kiki_SubNo
    Public MDataItem_No_old(520) As Integer    ' データitem名定数    DataItem_No
    Public Talvilio_flg_old(520) As Short

    ''' <summary>
    ''' One STDComm instance is shared by every caller of Comm.
    ''' </summary>
    Public Comm As New STDComm

End Module
