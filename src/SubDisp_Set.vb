' Edits one row of MainDisp.DataGridView1, given by InRow, together with the module-level arrays
' (SetClm*Para, MRORW_No, MType_No, MKiki_No, MKiki_SubNo, MDataItem_No, Talvilio_flg) that hold
' the same row's state by index. Load lays out the controls for ComType and fills the combos from
' fixed ranges and the Device folder. It then prefills them from the row itself when ARD is 1, or
' from the row above when ARD is 0. SetData checks the input, builds the row's keys, and adds or
' resizes grid rows. It writes the arrays and cells, recolours the row through DataGridViewChange
' and closes the dialog. The flags Kiki_flg, Cont_Selectflg and OldData_flg make the first event,
' or the events fired during setup, skip their usual work, so they must be set before the
' selections that raise those events.
Imports System.IO
Public Class SubDisp_Set

    Public Sub New()
        InitializeComponent()
        ' The Cmb_Kiki handler is attached after InitializeComponent, so it first runs when Load
        ' sets Cmb_Kiki.SelectedIndex. That call loads the device file into Cmb_Dataitem, and Load
        ' relies on it before it sets Cmb_Dataitem.SelectedIndex.
        AddHandler Cmb_Kiki.SelectedIndexChanged, AddressOf Cmb_Kiki_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Runs in three stages. It shows and labels the controls for ComType, then fills the RW/RO
    ''' combo, the device, unit and sub-number combos, and finally prefills every field. In the ARD
    ''' 0 branch a new row takes its starting values from row InRow - 1, or uses its own stored
    ''' values when InRow is 0. In the ARD 1 branch it reloads row InRow from its arrays and grid
    ''' cells.
    ''' </summary>
    Private Sub SubDisp_Set_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim KikiName As String
        Dim ustr As String
        Dim i, wx As Integer
        ' Each file in the Device folder under the application directory becomes one Cmb_Kiki
        ' entry after the fixed "Talvilio" entry.
        Dim dirinfo As New System.IO.DirectoryInfo(My.Application.Info.DirectoryPath & "\Device")
        Dim Fi As FileInfo

        ' Any runtime error during setup jumps to Err_SubDisp_Set_Load, which resumes at the next
        ' statement. A bad stored index leaves that field unset instead of stopping the dialog.
        On Error GoTo Err_SubDisp_Set_Load
        ' Sets the current drive and folder to the application folder, so relative file paths
        ' resolve there while the dialog runs.
        ChDrive(My.Application.Info.DirectoryPath)
        ChDir(My.Application.Info.DirectoryPath)

        ' With Kiki_flg False, the first Cmb_No SelectedIndexChanged raised by the assignments
        ' below only sets the flag. The unit checks in Cmb_No_SelectedIndexChanged apply to later
        ' changes only.
        Kiki_flg = False

        ' The title shows the row number counted from 1, so InRow 0 shows "No.1".
        Me.Text = "No." & Format(InRow + 1) & My.Resources.Resources.msg068
        GroupBox1.Text = My.Resources.Resources.msg096
        Rdb_Protocol1.Text = My.Resources.Resources.msg097
        Rdb_Protocol2.Text = My.Resources.Resources.msg098
        ' Modbus_flg is compared as the string "0" or "1". With "0" the second protocol radio is
        ' hidden, and the mode label takes a different resource text.
        If Modbus_flg = "0" Then
            Rdb_Protocol2.Visible = False
            Lbl_mod.Text = My.Resources.Resources.commsg015 & " : " & My.Resources.Resources.msg093
        Else
            Rdb_Protocol2.Visible = True
            Lbl_mod.Text = My.Resources.Resources.commsg015 & " : " & My.Resources.Resources.msg094
        End If
        CkbCont.Text = My.Resources.Resources.msg069
        LblSet.Text = ""
        BtnSet.Text = My.Resources.Resources.btnmsg010
        BtnCancel.Text = My.Resources.Resources.btnmsg001
        Label1.Text = My.Resources.Resources.msg062
        ' Shows or hides the labels and inputs for each communication type. Hedar.TYPE.Contal is
        ' used elsewhere in this class but has no branch here, so its controls keep their designer
        ' settings.
        Select Case ComType
            Case Hedar.TYPE.AB
                ' The data item combo starts visible only while this row's Talvilio_flg is 0,
                ' which Rdb_Protocol1 stands for.
                If Talvilio_flg(InRow) = 0 Then
                    Cmb_Dataitem.Visible = True
                Else
                    Cmb_Dataitem.Visible = False
                End If
                Cmb_Kiki.Visible = True
                LblDataNo1.Text = My.Resources.Resources.csvmsg005
                LblDataNo2.Text = My.Resources.Resources.csvmsg008
                LblDataNo3.Text = My.Resources.Resources.csvmsg009
                LblDataNo4.Text = My.Resources.Resources.csvmsg006
                LblDataNo45.Text = My.Resources.Resources.csvmsg007
                LblDataNo5.Text = My.Resources.Resources.csvmsg004
                LblDataNo6.Text = My.Resources.Resources.csvmsg026
                LblDataNo3_1.Text = My.Resources.Resources.msg060
                LblDataNo1.Visible = True
                CmbDataNo1.Visible = True
                LblDataNo2.Visible = True
                LblDataNo3.Visible = True
                LblDataNo3_1.Visible = True
                TxtDataNo3.Visible = True
                TxtDataNo3.Enabled = True
                LblDataNo4.Visible = True
                TxtDataNo4.Visible = False
                Cmb_No.Visible = True
                LblDataNo45.Visible = True
                Cmb_SubNo.Visible = True
                LblDataNo5.Visible = True
                TxtDataNo5.Visible = True
                LblDataNo6.Visible = False
                TxtDataNo6.Visible = False
            Case Hedar.TYPE.ASimate
                If Talvilio_flg(InRow) = 0 Then
                    Cmb_Dataitem.Visible = True
                Else
                    Cmb_Dataitem.Visible = False
                End If
                Cmb_Kiki.Visible = True
                LblDataNo1.Text = My.Resources.Resources.csvmsg005
                LblDataNo2.Text = My.Resources.Resources.csvmsg008
                LblDataNo3.Text = My.Resources.Resources.csvmsg009
                LblDataNo4.Text = My.Resources.Resources.csvmsg006
                LblDataNo45.Text = My.Resources.Resources.csvmsg007
                LblDataNo5.Text = My.Resources.Resources.csvmsg004
                LblDataNo6.Text = My.Resources.Resources.csvmsg014
                LblDataNo3_1.Text = My.Resources.Resources.msg060
                LblDataNo1.Visible = True
                CmbDataNo1.Visible = True
                LblDataNo2.Visible = True
                LblDataNo3.Visible = True
                LblDataNo3_1.Visible = True
                TxtDataNo3.Visible = True
                TxtDataNo3.Enabled = True
                LblDataNo4.Visible = True
                TxtDataNo4.Visible = False
                Cmb_No.Visible = True
                LblDataNo45.Visible = True
                Cmb_SubNo.Visible = True
                LblDataNo5.Visible = True
                TxtDataNo5.Visible = True
                LblDataNo6.Visible = True
                TxtDataNo6.Visible = True
            ' This type hides the device and unit combos and shows TxtDataNo4 as a plain address
            ' box in place of Cmb_No. SetData copies that box into the unit column.
            Case Hedar.TYPE.AnyWire
                Cmb_Dataitem.Visible = False
                Cmb_Kiki.Visible = False
                LblDataNo1.Text = My.Resources.Resources.csvmsg005
                LblDataNo2.Text = My.Resources.Resources.csvmsg018
                LblDataNo3.Text = My.Resources.Resources.csvmsg026
                LblDataNo4.Text = My.Resources.Resources.csvmsg017
                LblDataNo45.Text = My.Resources.Resources.csvmsg026
                LblDataNo5.Text = My.Resources.Resources.csvmsg004
                LblDataNo6.Text = My.Resources.Resources.csvmsg026
                LblDataNo3_1.Text = My.Resources.Resources.msg060
                LblDataNo1.Visible = True
                CmbDataNo1.Visible = True
                LblDataNo2.Visible = True
                LblDataNo3.Visible = False
                LblDataNo3_1.Visible = False
                TxtDataNo3.Visible = False
                TxtDataNo3.Enabled = False
                LblDataNo4.Visible = True
                TxtDataNo4.Visible = True
                Cmb_No.Visible = False
                LblDataNo45.Visible = False
                Cmb_SubNo.Visible = False
                LblDataNo5.Visible = True
                TxtDataNo5.Visible = True
                LblDataNo6.Visible = False
                TxtDataNo6.Visible = False
            ' TxtDataNo3 is shown but disabled here, because SetData derives the count for these
            ' rows from the row number instead of reading the box.
            Case Hedar.TYPE.SE
                If Talvilio_flg(InRow) = 0 Then
                    Cmb_Dataitem.Visible = True
                Else
                    Cmb_Dataitem.Visible = False
                End If
                Cmb_Kiki.Visible = True
                LblDataNo1.Text = My.Resources.Resources.csvmsg005
                LblDataNo2.Text = My.Resources.Resources.csvmsg008
                LblDataNo3.Text = My.Resources.Resources.csvmsg009
                LblDataNo4.Text = My.Resources.Resources.csvmsg006
                LblDataNo45.Text = My.Resources.Resources.csvmsg026
                LblDataNo5.Text = My.Resources.Resources.csvmsg026
                LblDataNo6.Text = My.Resources.Resources.csvmsg026
                LblDataNo3_1.Text = My.Resources.Resources.msg060
                LblDataNo1.Visible = True
                CmbDataNo1.Visible = True
                LblDataNo2.Visible = True
                LblDataNo3.Visible = True
                LblDataNo3_1.Visible = False
                TxtDataNo3.Visible = True
                TxtDataNo3.Enabled = False
                LblDataNo4.Visible = False
                TxtDataNo4.Visible = False
                Cmb_No.Visible = False
                LblDataNo45.Visible = False
                Cmb_SubNo.Visible = False
                LblDataNo5.Visible = False
                TxtDataNo5.Visible = False
                LblDataNo6.Visible = False
                TxtDataNo6.Visible = False
        End Select

        ustr = Nothing

        ' Every list is emptied before it is filled, so each one holds only the entries added
        ' below.
        CmbDataNo1.Items.Clear()
        Cmb_Kiki.Items.Clear()
        Cmb_No.Items.Clear()
        Cmb_SubNo.Items.Clear()
        Cmb_Dataitem.Items.Clear()
        ' The entries keep fixed positions: index 0 "RW", 1 "RO", 2 "--". These indexes match the
        ' MRORW_No codes 0, 1 and 2, which allows code such as CmbDataNo1.SelectedIndex = RORW_No
        ' to select by code.
        For i = 0 To 2
            Select Case i
                Case 1
                    CmbDataNo1.Items.Add("RO")
                Case 2
                    CmbDataNo1.Items.Add("--")
                Case Else
                    CmbDataNo1.Items.Add("RW")
            End Select
        Next i

        Select Case ComType
            ' Each combo gets one entry at index 0, so the device is "Talvilio" and the unit and
            ' sub numbers are 0 for this type.
            Case Hedar.TYPE.AnyWire
                Cmb_Kiki.Items.Add("Talvilio")
                Cmb_No.Items.Add("0")
                Cmb_SubNo.Items.Add("0")
                Cmb_Kiki.SelectedIndex = 0
                Cmb_No.SelectedIndex = 0
                Cmb_SubNo.SelectedIndex = 0
            Case Else
                ' Index 0 is always "Talvilio", and device files follow, so a selected index above
                ' 0 means a device file. Each file name loses its last four characters:
                ' "01_ABC.csv" becomes "01_ABC", the form SetData splits into "01(ABC)".
                Cmb_Kiki.Items.Add("Talvilio")
                For Each Fi In dirinfo.GetFiles  'ここでデバイスファイルを読み込む
                    KikiName = Strings.Left(Fi.Name, Len(Fi.Name) - 4)
                    Cmb_Kiki.Items.Add(KikiName)
                Next

                ' The unit list holds "0" to "95", so an index equals its unit number. Index 95 is
                ' refused without Modbus, and index 0 is refused with Modbus, both here and in
                ' SetData.
                For i = 0 To 95
                    Cmb_No.Items.Add(Format(i))
                Next i

                ' Cell 2 of the edited row holds the unit number. An empty cell gives Val 0, so a
                ' fresh row starts at unit 0, or at unit 1 under the Modbus rule below.
                Cmb_No.SelectedIndex = Val(MainDisp.DataGridView1.Rows(InRow).Cells(2).Value)
                If Cmb_No.SelectedIndex < 0 Then
                    Cmb_No.SelectedIndex = 0
                End If
                If Modbus_flg = "1" Then
                    If Cmb_No.SelectedIndex = 0 Then
                        Cmb_No.SelectedIndex = 1
                    End If
                End If
                ' Stores the starting unit now, so Cmb_No_SelectedIndexChanged can restore it when
                ' a later choice is refused.
                MKiki_No(InRow) = Cmb_No.SelectedIndex

                ' Sub numbers run from 0 to 255, and index equals value, the same as for units.
                For i = 0 To 255
                    Cmb_SubNo.Items.Add(Format(i))
                Next i

                ' Cell 3 of the edited row holds the sub number, and an empty cell selects 0.
                Cmb_SubNo.SelectedIndex = Val(MainDisp.DataGridView1.Rows(InRow).Cells(3).Value)
                If Cmb_SubNo.SelectedIndex < 0 Then
                    Cmb_SubNo.SelectedIndex = 0
                End If
                MKiki_SubNo(InRow) = Cmb_SubNo.SelectedIndex

        End Select
        ' The protocol radio handler acts only while this flag is True, and the flag is cleared on
        ' close. Checked changes made during InitializeComponent are therefore ignored, while the
        ' ones below update visibility and Talvilio_flg.
        Cont_Selectflg = True
        ' Cont_Selectflg is True at this point, so checking a radio runs
        ' Rdb_Protocol1_CheckedChanged. That handler writes the same Talvilio_flg value back and
        ' sets the combos' visibility. Rdb_Protocol2 can be checked here even when it is hidden.
        If Talvilio_flg(InRow) = 0 Then
            Rdb_Protocol1.Checked = True
            If ComType <> Hedar.TYPE.AnyWire Then
                Cmb_Kiki.Visible = True
            End If
        Else
            Rdb_Protocol2.Checked = True
            Cmb_Kiki.Visible = False
        End If
        ' ARD chooses the mode: 0 prefills a row about to be added, and 1 reloads an existing row.
        ' SetData uses the same values to choose between adding and resizing grid rows.
        Select Case ARD
            Case 0
                ' Row 0 has no row above it, so it falls back to its own stored state.
                If InRow = 0 Then
                    ' Code 1 is RO. An RO row has a count of "0", and the box is locked.
                    If MRORW_No(InRow) = 1 Then
                        RORW_No = 1
                        TxtDataNo3.Text = "0"
                        TxtDataNo3.Enabled = False
                    Else
                        RORW_No = MRORW_No(InRow)
                        Select Case ComType
                            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                TxtDataNo3.Enabled = False
                            Case Else
                                TxtDataNo3.Enabled = True
                        End Select
                    End If
                    ' Setting this index runs CmbDataNo1_SelectedIndexChanged. For RO it writes
                    ' "0" to TxtDataNo3; otherwise it copies the stored count. The lines below may
                    ' then overwrite that value.
                    CmbDataNo1.SelectedIndex = RORW_No
                    ' Selecting a device entry here fills Cmb_Dataitem from its file through the
                    ' Cmb_Kiki handler. That must happen before Cmb_Dataitem.SelectedIndex is set
                    ' a few lines below.
                    Cmb_Kiki.SelectedIndex = MType_No(InRow)
                    If Modbus_flg = "1" And InRow = 0 Then
                        Cmb_No.SelectedIndex = 1
                    Else
                        Cmb_No.SelectedIndex = 0
                    End If
                    ' With the Talvilio entry, types other than the address-box type get the
                    ' default address "0001" when the box is empty, and a count of "0".
                    If Cmb_Kiki.SelectedIndex = 0 Then
                        Cmb_Dataitem.Visible = False
                        Select Case ComType
                            Case Hedar.TYPE.AnyWire
                                TxtDataNo2.Text = vbNullString
                                TxtDataNo4.Text = vbNullString
                            Case Else
                                If TxtDataNo2.Text = vbNullString Then
                                    TxtDataNo2.Text = "0001"
                                End If
                                TxtDataNo3.Text = "0"
                        End Select
                    Else
                        Cmb_Dataitem.Visible = True
                        Cmb_Dataitem.SelectedIndex = MDataItem_No(InRow)
                        TxtDataNo3.Text = vbNullString
                    End If
                    ' A first row's start address comes from the system start number on the main
                    ' screen, or stays empty when that box is empty.
                    If MainDisp.TxtSysNo2.Text = vbNullString Then
                        TxtDataNo5.Text = vbNullString
                    Else
                        TxtDataNo5.Text = MainDisp.TxtSysNo2.Text
                    End If
                    If ComType = Hedar.TYPE.ASimate Then
                        TxtDataNo6.Text = vbNullString
                    End If
                Else
                    ' A new row below existing rows copies the row above: its RO/RW code, device,
                    ' unit, sub number and data item. An RO row above makes this row RO as well.
                    If MRORW_No(InRow - 1) = 1 Then
                        RORW_No = 1
                        TxtDataNo3.Text = "0"
                        TxtDataNo3.Enabled = False
                    Else
                        RORW_No = MRORW_No(InRow - 1)
                        Select Case ComType
                            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                TxtDataNo3.Enabled = False
                            Case Else
                                TxtDataNo3.Enabled = True
                        End Select
                    End If
                    Type_No = MType_No(InRow - 1)
                    Kiki_No = MKiki_No(InRow - 1)
                    Kiki_SubNo = MKiki_SubNo(InRow - 1)
                    DataItem_No = MDataItem_No(InRow - 1)
                    ' A negative stored data item index is raised to 0 before it is used as a
                    ' combo index.
                    If DataItem_No < 0 Then
                        DataItem_No = 0
                    End If
                    CmbDataNo1.SelectedIndex = RORW_No
                    Cmb_Kiki.SelectedIndex = Type_No
                    Cmb_No.SelectedIndex = Kiki_No
                    Cmb_SubNo.SelectedIndex = Kiki_SubNo
                    ' A device entry above also copies that row's protocol and derives the address
                    ' field from that row.
                    If Cmb_Kiki.SelectedIndex <> 0 Then
                        If Talvilio_flg(InRow - 1) = 0 Then
                            Rdb_Protocol1.Checked = True
                        Else
                            Rdb_Protocol2.Checked = True
                        End If
                        Cmb_Dataitem.SelectedIndex = DataItem_No
                        Cmb_Dataitem.Visible = True
                        Select Case ComType
                            Case Hedar.TYPE.AnyWire
                                If MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value = vbNullString Then
                                    TxtDataNo2.Text = vbNullString
                                Else
                                    ' The address-box type adds 1 to the previous address, so
                                    ' "120" becomes "121". An empty previous cell leaves the box
                                    ' empty.
                                    TxtDataNo2.Text = Format(Val(MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value) + 1)
                                End If
                            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                If MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value = vbNullString Then
                                    TxtDataNo2.Text = vbNullString
                                Else
                                    TxtDataNo2.Text = MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value
                                End If
                            Case Else
                                If ComType = Hedar.TYPE.ASimate Then
                                    ' ASimate reads the previous address from SetClm2Para instead
                                    ' of the grid cell.
                                    If SetClm2Para(InRow - 1) = vbNullString Then
                                        TxtDataNo2.Text = vbNullString
                                    Else
                                        TxtDataNo2.Text = SetClm2Para(InRow - 1)
                                    End If
                                Else
                                    If MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value = vbNullString Then
                                        TxtDataNo2.Text = vbNullString
                                    Else
                                        TxtDataNo2.Text = MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value
                                    End If
                                End If

                        End Select
                        ' For ASimate the next start address is the previous start plus its block
                        ' count. Stored start "100" with count "4" gives "104" here, and the split
                        ' below then turns it into "105".
                        TxtDataNo5.Text = SetClm5Para(InRow - 1)
                        If ComType = Hedar.TYPE.ASimate Then
                            wx = Val(TxtDataNo5.Text) + Val(SetClm6Para(InRow - 1))
                            TxtDataNo5.Text = Format(wx)
                            TxtDataNo6.Text = SetClm6Para(InRow - 1)
                        End If
                        i = TxtDataNo5.Text.Length
                        PLC_Addres1 = vbNullString
                        PLC_Addres2 = vbNullString
                        ' Splits the address into all non-digit characters and all digits, keeping
                        ' the order of each, then adds 1 to the digits. "D100" gives prefix "D"
                        ' and number 101, so the result is "D101". "D1A2" gives prefix "DA" and
                        ' number 13.
                        For wx = 0 To i - 1
                            ustr = TxtDataNo5.Text.Substring(wx, 1)
                            Select Case ustr
                                Case "0" To "9"
                                    PLC_Addres2 = PLC_Addres2 & ustr
                                Case Else
                                    PLC_Addres1 = PLC_Addres1 & ustr
                            End Select
                        Next
                        PLC_Addres2_No = Val(PLC_Addres2) + 1
                        ' PLC_Addres_Old keeps the address as it was before the increment,
                        ' provided it is not empty.
                        If TxtDataNo5.Text <> "" Then
                            PLC_Addres_Old = TxtDataNo5.Text
                        End If
                        TxtDataNo5.Text = PLC_Addres1 & Format(PLC_Addres2_No)
                        If ComType = Hedar.TYPE.ASimate Then
                            TxtDataNo6.Text = SetClm6Para(InRow - 1)
                        End If
                    Else
                        ' The row above uses the Talvilio entry. For the address-box type, its
                        ' address (cell 4), unit (cell 2) and start (cell 0) are each raised by 1.
                        Cmb_Dataitem.Visible = False
                        Select Case ComType
                            Case Hedar.TYPE.AnyWire
                                If MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value = vbNullString Then
                                    TxtDataNo2.Text = vbNullString
                                Else
                                    TxtDataNo2.Text = Format(Val(MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value) + 1)
                                End If
                                If MainDisp.DataGridView1.Rows(InRow - 1).Cells(2).Value = vbNullString Then
                                    TxtDataNo4.Text = vbNullString
                                Else
                                    TxtDataNo4.Text = Format(Val(MainDisp.DataGridView1.Rows(InRow - 1).Cells(2).Value) + 1)
                                End If
                                If MainDisp.DataGridView1.Rows(InRow - 1).Cells(0).Value = vbNullString Then
                                    TxtDataNo5.Text = vbNullString
                                Else
                                    TxtDataNo5.Text = Format(Val(MainDisp.DataGridView1.Rows(InRow - 1).Cells(0).Value) + 1)
                                End If
                            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                If MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value = vbNullString Then
                                    TxtDataNo2.Text = vbNullString
                                Else
                                    TxtDataNo2.Text = MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value
                                End If
                                ' Reached only when InRow is at least 1 here. The count is the row
                                ' number plus 2, so InRow 3 gives "5".
                                If InRow = 0 Then
                                    TxtDataNo3.Text = "2"
                                Else
                                    TxtDataNo3.Text = Format(InRow + 2)
                                End If
                            ' The remaining types copy the count (cell 5) and the address (cell 4)
                            ' from the row above and set the start to the previous cell 0 plus 1.
                            ' For example, "40" becomes "41".
                            Case Else
                                If MainDisp.DataGridView1.Rows(InRow - 1).Cells(5).Value = vbNullString Then
                                    TxtDataNo3.Text = vbNullString
                                Else
                                    TxtDataNo3.Text = MainDisp.DataGridView1.Rows(InRow - 1).Cells(5).Value
                                End If
                                If MainDisp.DataGridView1.Rows(InRow - 1).Cells(0).Value = vbNullString Then
                                    TxtDataNo5.Text = vbNullString
                                Else
                                    PLC_Addres2_No = Val(MainDisp.DataGridView1.Rows(InRow - 1).Cells(0).Value) + 1
                                    TxtDataNo5.Text = Format(PLC_Addres2_No)
                                End If
                                If MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value = vbNullString Then
                                    TxtDataNo2.Text = vbNullString
                                Else
                                    TxtDataNo2.Text = MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value
                                End If
                                If ComType = Hedar.TYPE.ASimate Then
                                    If SetClm6Para(InRow - 1) = vbNullString Then
                                        TxtDataNo6.Text = vbNullString
                                    Else
                                        TxtDataNo6.Text = SetClm6Para(InRow - 1)
                                    End If
                                End If

                        End Select
                    End If

                End If
            ' Edit mode takes its values from this row's own arrays and cells. The row above
            ' matters only for the RO rule and for the address-box type's increments.
            Case 1
                Dim TxtGet As String
                If InRow = 0 Then
                    If MRORW_No(InRow) = 1 Then
                        RORW_No = MRORW_No(InRow)
                        TxtDataNo3.Text = "0"
                        TxtDataNo3.Enabled = False
                    Else
                        RORW_No = MRORW_No(InRow)
                        Select Case ComType
                            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                TxtDataNo3.Enabled = False
                            Case Else
                                TxtDataNo3.Enabled = True
                        End Select
                    End If
                Else
                    ' An RO row above forces this row to RO, in line with SetData's rule that no
                    ' RW row may follow an RO row.
                    If MRORW_No(InRow - 1) = 1 Then
                        RORW_No = 1
                        TxtDataNo3.Text = "0"
                        TxtDataNo3.Enabled = False
                    ElseIf MRORW_No(InRow) = 1 Then
                        RORW_No = MRORW_No(InRow)
                        TxtDataNo3.Text = "0"
                        TxtDataNo3.Enabled = False
                    Else
                        RORW_No = MRORW_No(InRow)
                        Select Case ComType
                            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                TxtDataNo3.Enabled = False
                            Case Else
                                TxtDataNo3.Enabled = True
                        End Select
                    End If
                End If

                CmbDataNo1.SelectedIndex = RORW_No
                Cmb_Kiki.SelectedIndex = MType_No(InRow)
                ' On row 0 with Modbus, a stored unit of 0 is shown as 1, because Modbus refuses
                ' unit 0.
                If Modbus_flg = "1" And InRow = 0 Then
                    TxtGet = MainDisp.DataGridView1.Rows(InRow).Cells(2).Value
                    i = Val(TxtGet)
                    If i = 0 Then
                        Cmb_No.SelectedIndex = 1
                    Else
                        Cmb_No.SelectedIndex = MKiki_No(InRow)
                    End If
                Else
                    Cmb_No.SelectedIndex = MKiki_No(InRow)
                End If
                Cmb_SubNo.SelectedIndex = MKiki_SubNo(InRow)
                ' For a device entry, the data item combo appears only under protocol 1, and it
                ' then selects the stored item.
                If Cmb_Kiki.SelectedIndex <> 0 Then
                    If Talvilio_flg(InRow) = 0 Then
                        Cmb_Dataitem.Visible = True
                        Cmb_Dataitem.SelectedIndex = MDataItem_No(InRow)
                    Else
                        Cmb_Dataitem.Visible = False
                    End If

                Else
                    Cmb_Dataitem.Visible = False
                End If
                ' Cell 0 holds the row's start address.
                TxtDataNo5.Text = MainDisp.DataGridView1.Rows(InRow).Cells(0).Value
                Select Case ComType
                    ' On rows after the first, the address-box type recomputes its address and
                    ' unit as the row above plus 1, so the current cell values are not used.
                    Case Hedar.TYPE.AnyWire
                        If InRow = 0 Then
                            TxtDataNo2.Text = MainDisp.DataGridView1.Rows(InRow).Cells(4).Value
                            TxtDataNo4.Text = MainDisp.DataGridView1.Rows(InRow).Cells(2).Value
                        Else
                            TxtDataNo2.Text = Format(Val(MainDisp.DataGridView1.Rows(InRow - 1).Cells(4).Value) + 1)
                            TxtDataNo4.Text = Format(Val(MainDisp.DataGridView1.Rows(InRow - 1).Cells(2).Value) + 1)
                        End If
                    Case Else
                        TxtDataNo2.Text = MainDisp.DataGridView1.Rows(InRow).Cells(4).Value
                        If RORW_No = 1 Then
                            TxtDataNo3.Text = "0"
                            TxtDataNo3.Enabled = False
                        Else
                            TxtDataNo3.Text = MainDisp.DataGridView1.Rows(InRow).Cells(5).Value
                            Select Case ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    TxtDataNo3.Enabled = False
                                Case Else
                                    TxtDataNo3.Enabled = True
                            End Select
                        End If
                End Select

                ' ASimate reads the block count from cell 6.
                If ComType = Hedar.TYPE.ASimate Then
                    TxtDataNo6.Text = MainDisp.DataGridView1.Rows(InRow).Cells(6).Value
                End If
        End Select

        ' Leaves before the error label, so the Resume Next there runs only after an error.
        Exit Sub

Err_SubDisp_Set_Load:
        Resume Next
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)


        ' Enter or a lowercase "l" commits through SetData. Any other key that is neither a digit
        ' nor Backspace is marked handled and never reaches the box.
        Select Case e.KeyChar
            Case ChrW(Keys.Enter), "l"c
                SetData()
            Case Else
                If ((e.KeyChar < "0"c) Or (e.KeyChar > "9"c)) And (e.KeyChar <> vbBack) Then

                    e.Handled = True

                End If
        End Select
    End Sub


    ''' <summary>
    ''' Uses the same key rules for TxtSet2: "7" is accepted, "A" is discarded, and Enter commits.
    ''' </summary>
    Private Sub TxtSet2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSet2.KeyPress

        Select Case e.KeyChar
            Case ChrW(Keys.Enter), "l"c
                SetData()
            Case Else
                If ((e.KeyChar < "0"c) Or (e.KeyChar > "9"c)) And (e.KeyChar <> vbBack) Then

                    e.Handled = True

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Only Enter and "l" are handled. Other keys reach the combo unchanged.
    ''' </summary>
    Private Sub CmbDataNo1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbDataNo1.KeyPress
        Select Case e.KeyChar
            Case ChrW(Keys.Enter), "l"c
                SetData()
        End Select
    End Sub

    ''' <summary>
    ''' Recolours the edited row, or the ASimate block, from the text in cell 1 after SetData has
    ''' written the cells. RW rows become white and RO rows light grey. Any other value clears the
    ''' row to "--", keeping the start in cell 0. The method also resets ARD to 0.
    ''' </summary>
    Private Sub DataGridViewChange()
        Dim LastSet As Integer
        With MainDisp.DataGridView1
            Select Case ComType
                Case Hedar.TYPE.AB, Hedar.TYPE.AnyWire, Hedar.TYPE.SE, Hedar.TYPE.Contal
                    ' For these types only the edited row is affected, across cells 0 to 5.
                    If .Rows(InRow).Cells(1).Value = "RW" Then
                        .Rows(InRow).Cells(0).Style.BackColor = Color.White
                        .Rows(InRow).Cells(1).Style.BackColor = Color.White
                        .Rows(InRow).Cells(2).Style.BackColor = Color.White
                        .Rows(InRow).Cells(3).Style.BackColor = Color.White
                        .Rows(InRow).Cells(4).Style.BackColor = Color.White
                        .Rows(InRow).Cells(5).Style.BackColor = Color.White
                    ElseIf .Rows(InRow).Cells(1).Value = "RO" Then
                        .Rows(InRow).Cells(0).Style.BackColor = Color.LightGray
                        .Rows(InRow).Cells(1).Style.BackColor = Color.LightGray
                        .Rows(InRow).Cells(2).Style.BackColor = Color.LightGray
                        .Rows(InRow).Cells(3).Style.BackColor = Color.LightGray
                        .Rows(InRow).Cells(4).Style.BackColor = Color.LightGray
                        .Rows(InRow).Cells(5).Style.BackColor = Color.LightGray
                    Else
                        .Rows(InRow).Cells(0).Style.BackColor = Color.White
                        .Rows(InRow).Cells(1).Style.BackColor = Color.White
                        .Rows(InRow).Cells(2).Style.BackColor = Color.White
                        .Rows(InRow).Cells(3).Style.BackColor = Color.White
                        .Rows(InRow).Cells(4).Style.BackColor = Color.White
                        .Rows(InRow).Cells(5).Style.BackColor = Color.White
                        ' When cell 1 is neither "RW" nor "RO", it is set to "--", and cells 2 to
                        ' 5 are emptied.
                        .Rows(InRow).Cells(1).Value = "--"
                        .Rows(InRow).Cells(2).Value = vbNullString
                        .Rows(InRow).Cells(3).Value = vbNullString
                        .Rows(InRow).Cells(4).Value = vbNullString
                        .Rows(InRow).Cells(5).Value = vbNullString
                    End If
                    If .Rows(InRow).Cells(0).Value = vbNullString Then
                        LastSet = 0
                    Else
                        If ComType = Hedar.TYPE.SE Or ComType = Hedar.TYPE.Contal Then
                            LastSet = Val(SetClm5Para(InRow))
                        Else
                            LastSet = Val(.Rows(InRow).Cells(0).Value)
                        End If
                    End If
                Case Hedar.TYPE.ASimate
                    Dim SetRow As Integer

                    ' Covers the block of rows that starts at InRow and has cell 6's count. Count
                    ' 3 at row 10 covers rows 10 to 12. An empty cell 6 gives Val 0, so the loop
                    ' body does not run.
                    For SetRow = InRow To InRow + (Val(.Rows(InRow).Cells(6).Value) - 1)
                        If .Rows(SetRow).Cells(1).Value = "RW" Then
                            .Rows(SetRow).Cells(0).Style.BackColor = Color.White
                            .Rows(SetRow).Cells(1).Style.BackColor = Color.White
                            .Rows(SetRow).Cells(2).Style.BackColor = Color.White
                            .Rows(SetRow).Cells(3).Style.BackColor = Color.White
                            .Rows(SetRow).Cells(4).Style.BackColor = Color.White
                            .Rows(SetRow).Cells(5).Style.BackColor = Color.White
                            .Rows(SetRow).Cells(6).Style.BackColor = Color.White
                        ElseIf .Rows(SetRow).Cells(1).Value = "RO" Then
                            .Rows(SetRow).Cells(0).Style.BackColor = Color.LightGray
                            .Rows(SetRow).Cells(1).Style.BackColor = Color.LightGray
                            .Rows(SetRow).Cells(2).Style.BackColor = Color.LightGray
                            .Rows(SetRow).Cells(3).Style.BackColor = Color.LightGray
                            .Rows(SetRow).Cells(4).Style.BackColor = Color.LightGray
                            .Rows(SetRow).Cells(5).Style.BackColor = Color.LightGray
                            .Rows(SetRow).Cells(6).Style.BackColor = Color.LightGray
                        ' A "--" row is emptied in all seven cells. Any other text, including the
                        ' empty cell 1 that SetData leaves on follow-on rows, makes the row
                        ' read-only and light blue.
                        ElseIf .Rows(SetRow).Cells(1).Value = "--" Then
                            .Rows(SetRow).Cells(0).Value = vbNullString
                            .Rows(SetRow).Cells(1).Value = vbNullString
                            .Rows(SetRow).Cells(2).Value = vbNullString
                            .Rows(SetRow).Cells(3).Value = vbNullString
                            .Rows(SetRow).Cells(4).Value = vbNullString
                            .Rows(SetRow).Cells(5).Value = vbNullString
                            .Rows(SetRow).Cells(6).Value = vbNullString
                        Else
                            .Rows(SetRow).Cells(0).ReadOnly = True
                            .Rows(SetRow).Cells(1).ReadOnly = True
                            .Rows(SetRow).Cells(2).ReadOnly = True
                            .Rows(SetRow).Cells(3).ReadOnly = True
                            .Rows(SetRow).Cells(4).ReadOnly = True
                            .Rows(SetRow).Cells(5).ReadOnly = True
                            .Rows(SetRow).Cells(6).ReadOnly = True
                            .Rows(SetRow).Cells(0).Style.BackColor = Color.LightBlue
                            .Rows(SetRow).Cells(1).Style.BackColor = Color.LightBlue
                            .Rows(SetRow).Cells(2).Style.BackColor = Color.LightBlue
                            .Rows(SetRow).Cells(3).Style.BackColor = Color.LightBlue
                            .Rows(SetRow).Cells(4).Style.BackColor = Color.LightBlue
                            .Rows(SetRow).Cells(5).Style.BackColor = Color.LightBlue
                            .Rows(SetRow).Cells(6).Style.BackColor = Color.LightBlue
                        End If

                        If .Rows(SetRow).Cells(0).Value = vbNullString Then
                            LastSet = 0
                        Else
                            LastSet = Val(.Rows(InRow).Cells(0).Value) + SetRow
                        End If
                    Next
                    ' Max_Count grows to the block's last index when the block runs past it. InRow
                    ' 10 with count 5 covers rows 10 to 14; the loop ends with SetRow 15, and
                    ' Max_Count becomes 14.
                    If (InRow + (Val(.Rows(InRow).Cells(6).Value) - 1)) > Max_Count Then
                        Max_Count = SetRow - 1
                        ' When StartPara is 1, Max_Count2 follows the raised Max_Count.
                        If StartPara = 1 Then
                            Max_Count2 = Max_Count
                        End If
                    End If
            End Select
            ' Returns ARD to 0 after a commit, so the next opening of the dialog starts in add
            ' mode unless ARD is set again elsewhere.
            If ARD <> 0 Then
                ARD = 0
            End If
        End With
    End Sub

    Private Sub BtnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSet.Click
        SetData()
    End Sub

    ''' <summary>
    ''' Sets Set_Cancelflg and clears the same flags SetData clears, but writes nothing to the grid
    ''' or the arrays.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Set_Cancelflg = True
        Kiki_flg = False
        Cont_Selectflg = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Commits the dialog in stages. It works out how an ASimate block count changes, checks each
    ''' field and shows a resource message then returns on the first failure, builds Key1 to Key7,
    ''' and adds or resizes grid rows. It then stores the keys for row InRow, fills the cells, and
    ''' finally recolours the row and closes. A runtime error skips to the next statement.
    ''' </summary>
    Private Sub SetData()


        On Error GoTo Err_SetData
        Dim i, i2, ComboNo, Cnt, PlcNo As Integer
        Dim Key1, Key2, Key3, Key4, Key45, Key5, Key6, Key7 As String
        Dim result, LastNo, gxw As Integer
        Dim RoFlg As Boolean
        Dim NewSetNo As String

        result = 0
        gxw = 0
        Key1 = Nothing
        Key2 = Nothing
        Key3 = Nothing
        Key4 = Nothing
        Key45 = Nothing
        Key5 = Nothing
        Key6 = Nothing
        Key7 = Nothing
        ' result records the change in block count for an ASimate edit: 0 unchanged, 1 grown by
        ' gxw, 2 shrunk by gxw. Other cases use 3. With a stored count of 4, typing 6 gives result
        ' 1 with gxw 2, and typing 3 gives result 2 with gxw 1.
        If ARD = 1 And ComType = Hedar.TYPE.ASimate Then
            If TxtDataNo6.Text <> vbNullString Then

                If InRow = 0 Then
                    LastNo = Val(SetClm6Para(InRow))
                ElseIf SetClm6Para(InRow) = vbNullString Then
                    LastNo = Val(SetClm6Para(InRow - 1))
                Else
                    LastNo = Val(SetClm6Para(InRow))
                End If
                gxw = Val(TxtDataNo6.Text)
                If gxw = LastNo Then
                    result = 0
                    ' Equal counts leave gxw at the typed count and set LastNo to 0.
                    LastNo = gxw - LastNo
                ElseIf gxw > LastNo Then
                    result = 1
                    gxw = gxw - LastNo
                Else
                    result = 2
                    gxw = LastNo - gxw
                End If
            End If
        ElseIf TxtDataNo6.Text <> vbNullString Then
            gxw = Val(TxtDataNo6.Text)
            If InRow + gxw < 500 Then
                result = 3
            Else
                MsgBox(My.Resources.Resources.msg071)
                Exit Sub
            End If
        Else
            result = 3
            gxw = 0
        End If

        ' The item text sets the row's RO/RW code: "RW" 0, "RO" 1, anything else 2. The code is
        ' needed before the RO checks below.
        Select Case CmbDataNo1.SelectedItem
            Case "RW"
                SetClm1Para(InRow) = CmbDataNo1.SelectedItem
                MRORW_No(InRow) = 0
            Case "RO"
                SetClm1Para(InRow) = CmbDataNo1.SelectedItem
                MRORW_No(InRow) = 1
            Case Else
                SetClm1Para(InRow) = CmbDataNo1.SelectedItem
                MRORW_No(InRow) = 2
        End Select

        If Rdb_Protocol1.Checked Then
            Talvilio_flg(InRow) = 0
        ElseIf Rdb_Protocol2.Checked Then
            Talvilio_flg(InRow) = 1
        End If
        ' Address checks. Under Modbus with protocol 1, the address may have at most four hex
        ' digits, and that value plus 40001 must not exceed 65535. "61A8" is 25000 and gives
        ' 65001, which is accepted. "6400" gives 65601, which is refused. An empty box reads as 0.
        If Modbus_flg = "1" Then
            If Talvilio_flg(InRow) = 0 Then
                If ComType = Hedar.TYPE.AnyWire Then
                    i = Val(TxtDataNo2.Text)
                    If (i > 65535) Then
                        MsgBox(My.Resources.Resources.msg080)
                        Exit Sub
                    End If
                Else
                    i = Len(TxtDataNo2.Text)
                    If i > 4 Then
                        MsgBox(My.Resources.Resources.msg080)
                        Exit Sub
                    End If
                    ' A negative result is raised by 65536, so the four-digit value falls in the
                    ' range 0 to 65535 before the offset is added.
                    i = Val("&H" & TxtDataNo2.Text)
                    If i < 0 Then
                        i = i + 65536
                    End If
                    i = i + 40001
                    If (i > 65535) Then
                        MsgBox(My.Resources.Resources.msg080)
                        Exit Sub
                    End If

                End If
            Else
                ' The address-box type takes a decimal address up to 65535.
                If ComType = Hedar.TYPE.AnyWire Then
                    i = Val(TxtDataNo2.Text)
                    If (i > 65535) Then
                        MsgBox(My.Resources.Resources.msg080)
                        Exit Sub
                    End If
                Else

                    ' Protocol 2 checks the same four hex digits without the 40001 offset, so
                    ' "FFFF" passes.
                    i = Len(TxtDataNo2.Text)
                    If i > 4 Then
                        MsgBox(My.Resources.Resources.msg080)
                        Exit Sub
                    End If
                    i = Val("&H" & TxtDataNo2.Text)
                    If i < 0 Then
                        i = i + 65536
                    End If
                    If (i > 65535) Then
                        MsgBox(My.Resources.Resources.msg080)
                        Exit Sub
                    End If
                End If
            End If
        Else
            ' Without Modbus, only the Talvilio entry (index 0) has its address checked.
            If Cmb_Kiki.SelectedIndex = 0 Then
                If ComType = Hedar.TYPE.AnyWire Then
                    i = Val(TxtDataNo2.Text)
                    If (i > 65535) Then
                        MsgBox(My.Resources.Resources.msg080)
                        Exit Sub
                    End If
                Else
                    i = Len(TxtDataNo2.Text)
                    If i > 4 Then
                        MsgBox(My.Resources.Resources.msg080)
                        Exit Sub
                    End If
                    i = Val("&H" & TxtDataNo2.Text)
                    If i < 0 Then
                        i = i + 65536
                    End If
                    If (i > 65535) Then
                        MsgBox(My.Resources.Resources.msg080)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' For types other than the address-box type, a row that is not RO needs a count from 2 to
        ' 255. An empty box reads as 0, so it is refused, and the box is cleared.
        i = Val(TxtDataNo3.Text)
        If ComType <> Hedar.TYPE.AnyWire Then
            If MRORW_No(InRow) <> 1 Then
                If ((i < 2) Or (i > 255)) Then
                    MsgBox(My.Resources.Resources.msg081)
                    TxtDataNo3.Text = vbNullString
                    Exit Sub
                End If
            End If
        End If
        Select Case ComType
            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
            Case Else
                ' The start address may not exceed 65535. For the address-box type, the unit,
                ' start and address must also be at least 500 apart in each pair. Unit 0, start
                ' 500 and address 1000 pass, but a start of 300 fails against unit 0 with msg119.
                PlcNo = Val(TxtDataNo5.Text)
                If (PlcNo > 65535) Then
                    MsgBox(My.Resources.Resources.msg082)
                    Exit Sub
                End If
                If ComType = Hedar.TYPE.AnyWire Then
                    i = Val(TxtDataNo4.Text)
                    i2 = Val(TxtDataNo2.Text)
                    ComboNo = Math.Abs(i - PlcNo)
                    If ComboNo < 500 Then
                        MsgBox(My.Resources.Resources.msg119)
                        Exit Sub
                    End If
                    ComboNo = Math.Abs(i - i2)
                    If ComboNo < 500 Then
                        MsgBox(My.Resources.Resources.msg120)
                        Exit Sub
                    End If
                    ComboNo = Math.Abs(PlcNo - i2)
                    If ComboNo < 500 Then
                        MsgBox(My.Resources.Resources.msg121)
                        Exit Sub
                    End If
                End If
        End Select

        ' The block count may be up to 20 without Modbus and up to 50 with it.
        i = Val(TxtDataNo6.Text)
        If Modbus_flg = "0" Then
            If i > 20 Then
                MsgBox(My.Resources.Resources.msg083 & My.Resources.Resources.msg029)
                Exit Sub
            End If
        Else
            If i > 50 Then
                MsgBox(My.Resources.Resources.msg083 & My.Resources.Resources.msg030)
                Exit Sub
            End If
        End If

        ' Here the row plus the count may reach 500. InRow 480 with count 20 passes this test.
        If (InRow + i) > 500 Then
            MsgBox(My.Resources.Resources.msg071)
            Exit Sub
        End If
        ' Scans rows 0 to InRow in order, the current row included through its SetClm1Para set
        ' above. An RW row found after any RO row stops the commit with msg067, switches this row
        ' to RO, clears the address and keeps the dialog open. For example, rows RW, RO and then
        ' an RW row 2 are refused.
        For Cnt = 0 To InRow
            If SetClm1Para(Cnt) <> vbNullString Then
                Select Case SetClm1Para(Cnt)
                    Case "RW"
                        If RoFlg Then
                            MsgBox(My.Resources.Resources.msg067)
                            CmbDataNo1.SelectedIndex = 1
                            SetClm1Para(InRow) = CmbDataNo1.SelectedItem
                            MRORW_No(InRow) = 1
                            TxtDataNo2.Text = vbNullString
                            RoFlg = False
                            Exit Sub
                        End If
                    Case "RO"
                        MRORW_No(Cnt) = 1
                        RoFlg = True
                End Select
            End If
        Next
        RoFlg = False

        ' Key1 to Key7 hold the row's column texts until they are stored in the arrays after the
        ' grid has been resized.
        Key1 = CmbDataNo1.SelectedItem
        MRORW_No(InRow) = CmbDataNo1.SelectedIndex
        Key2 = TxtDataNo2.Text
        ' The Talvilio entry stores data item 0 whatever Cmb_Dataitem shows.
        If Cmb_Kiki.SelectedIndex = 0 Then
            MDataItem_No(InRow) = 0
        Else
            MDataItem_No(InRow) = Cmb_Dataitem.SelectedIndex
        End If
        Type_No = Cmb_Kiki.SelectedIndex
        MType_No(InRow) = Type_No
        Select Case ComType
            ' AB and ASimate take the typed count. An empty box gives "0" for RO rows and Nothing
            ' for other rows. SE and Contal use the row number plus 2, so InRow 3 gives "5".
            Case Hedar.TYPE.AB, Hedar.TYPE.ASimate
                If TxtDataNo3.Text <> "" Then
                    i = Val(TxtDataNo3.Text)
                    If i > 0 Or i < 256 Then
                        Key3 = TxtDataNo3.Text
                    Else
                        If SetClm1Para(InRow) = "RO" Then
                            TxtDataNo3.Text = "0"
                        Else
                            TxtDataNo3.Text = "2"
                        End If
                        Key3 = TxtDataNo3.Text
                    End If
                ElseIf SetClm1Para(InRow) = "RO" Then
                    TxtDataNo3.Text = "0"
                    Key3 = TxtDataNo3.Text
                Else
                    Key3 = vbNullString
                End If
            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                If InRow = 0 Then
                    Key3 = "2"
                Else
                    Key3 = Format(InRow + 2)
                End If
            Case Hedar.TYPE.AnyWire
                Key3 = vbNullString
        End Select

        ' Unit numbers are zero-padded to two digits, so 7 becomes "07". A device entry keeps its
        ' first two characters and the text from the fourth character on: "01_ABC" becomes
        ' "01(ABC)", and "Talvilio" becomes "00(Talvilio)".
        Select Case ComType
            Case Hedar.TYPE.AB, Hedar.TYPE.ASimate
                If Cmb_No.SelectedItem <> "" Then
                    If Modbus_flg = "0" Then
                        ' Without Modbus, index 95 is refused with msg035. With Modbus, index 0 is
                        ' refused with msg041. When no unit item is selected, the check is skipped
                        ' and Key4 and Key45 stay Nothing.
                        If Cmb_No.SelectedIndex < 95 Then
                            i2 = Cmb_No.SelectedIndex
                            Select Case i2
                                Case 0 To 9
                                    Key4 = "0" & Cmb_No.SelectedItem
                                Case Else
                                    Key4 = Cmb_No.SelectedItem
                            End Select
                            MKiki_No(InRow) = Cmb_No.SelectedIndex
                            If Cmb_Kiki.SelectedItem = "Talvilio" Then
                                Key45 = "00" & "(" & Cmb_Kiki.SelectedItem & ")"
                            Else
                                Key45 = Mid(Cmb_Kiki.SelectedItem, 1, 2) & "(" & Mid(Cmb_Kiki.SelectedItem, 4) & ")"
                            End If
                        Else
                            MsgBox(My.Resources.Resources.msg035)
                            Exit Sub
                        End If
                    Else
                        If Cmb_No.SelectedIndex > 0 Then
                            i2 = Cmb_No.SelectedIndex
                            Select Case i2
                                Case 0 To 9
                                    Key4 = "0" & Cmb_No.SelectedItem
                                Case Else
                                    Key4 = Cmb_No.SelectedItem
                            End Select
                            MKiki_No(InRow) = Cmb_No.SelectedIndex
                            If Cmb_Kiki.SelectedItem = "Talvilio" Then
                                Key45 = "00" & "(" & Cmb_Kiki.SelectedItem & ")"
                            Else
                                Key45 = Mid(Cmb_Kiki.SelectedItem, 1, 2) & "(" & Mid(Cmb_Kiki.SelectedItem, 4) & ")"
                            End If
                        Else
                            MsgBox(My.Resources.Resources.msg041)
                            Exit Sub
                        End If
                    End If
                End If
                ' The sub number is padded the same way as the unit, so 5 becomes "05" and 12
                ' stays "12".
                i2 = Cmb_SubNo.SelectedIndex
                Select Case i2
                    Case 0 To 9
                        Key5 = "0" & Cmb_SubNo.SelectedItem
                    Case Else
                        Key5 = Cmb_SubNo.SelectedItem
                End Select
                MKiki_SubNo(InRow) = Cmb_SubNo.SelectedIndex
            ' ComType 2 has no unit combos. The address in TxtDataNo4 fills the unit column, and
            ' the device is fixed at Talvilio.
            Case Hedar.TYPE.AnyWire
                Key4 = TxtDataNo4.Text
                Key45 = "00(Talvilio)"
                Key5 = "00"
                MKiki_No(InRow) = 0
                MKiki_SubNo(InRow) = 0
            ' SE and Contal have no unit combos shown. Unit and sub number are fixed at "00", and
            ' only the device key comes from Cmb_Kiki.
            Case Else
                Key4 = "00"
                MKiki_No(InRow) = 0
                If Cmb_Kiki.SelectedItem = "Talvilio" Then
                    Key45 = "00" & "(" & Cmb_Kiki.SelectedItem & ")"
                Else
                    Key45 = Mid(Cmb_Kiki.SelectedItem, 1, 2) & "(" & Mid(Cmb_Kiki.SelectedItem, 4) & ")"
                End If
                Key5 = "00"
                MKiki_SubNo(InRow) = 0
        End Select

        Select Case ComType
            ' SE and Contal rows each take 20 addresses from the system start. With "100" on the
            ' main screen, row 0 gets "100" and row 3 gets "160".
            Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                If MainDisp.TxtSysNo2.Text = vbNullString Then
                    Key6 = vbNullString
                Else
                    If InRow = 0 Then
                        Key6 = MainDisp.TxtSysNo2.Text
                    Else
                        i = Val(MainDisp.TxtSysNo2.Text) + (20 * InRow)
                        Key6 = Format(i)
                    End If
                End If
            Case Else
                If TxtDataNo5.Text <> "" Then
                    If InRow < 0 Then
                        InRow = 0
                    End If
                    ' In add mode the start address may not repeat one stored on an earlier row.
                    ' With rows 0 to 2 at "100", "101" and "102", a new row 3 at "101" is refused
                    ' with msg022.
                    If ARD = 0 Then
                        For Cnt = 0 To InRow
                            If SetClm5Para(Cnt) <> vbNullString Then
                                If SetClm5Para(Cnt) = TxtDataNo5.Text Then
                                    If Cnt < InRow Then
                                        MsgBox(My.Resources.Resources.msg022)
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Next
                    End If
                    Key6 = TxtDataNo5.Text
                End If
        End Select


        ' An empty count gives "1" for ASimate and "0000" for other types. Any other text is read
        ' as a whole number, so " 03" is stored as "3".
        Select Case TxtDataNo6.Text
            Case vbNullString
                If ComType = Hedar.TYPE.ASimate Then
                    Key7 = "1"
                Else
                    Key7 = "0000"
                End If
            Case Else
                Key7 = CInt(TxtDataNo6.Text)

        End Select


        ' Add mode appends one grid row for InRow and numbers its header from 1. Edit mode resizes
        ' rows only for ASimate blocks whose count changed.
        If ARD = 0 Then
            MainDisp.DataGridView1.Rows.Add()
            MainDisp.DataGridView1.Rows(InRow).HeaderCell.Value = (InRow + 1).ToString()
        Else
            If ComType = Hedar.TYPE.ASimate Then

                ' Copies all 500 rows of column state before any shifting. The growth path later
                ' reads block counts back from these copies.
                For Cnt = 0 To 499
                    SetClm1Para_old(Cnt) = SetClm1Para(Cnt)
                    SetClm2Para_old(Cnt) = SetClm2Para(Cnt)
                    SetClm2Paras_old(Cnt) = SetClm2Paras(Cnt)
                    SetClm3Para_old(Cnt) = SetClm3Para(Cnt)
                    SetClm4Para_old(Cnt) = SetClm4Para(Cnt)
                    SetClm4Paras_old(Cnt) = SetClm4Paras(Cnt)
                    SetClm45Para_old(Cnt) = SetClm45Para(Cnt)
                    SetClm5Para_old(Cnt) = SetClm5Para(Cnt)
                    SetClm6Para_old(Cnt) = SetClm6Para(Cnt)
                Next


                Select Case result
                    Case 1
                        ' In an empty table every added row is appended. With LastNo 2 and gxw 3,
                        ' the loop adds 4 rows, ends with i at 5, and Max_Count becomes 4. Headers
                        ' 1 to 5 are then written.
                        If Max_Count = 0 Then
                            For i = 1 To LastNo + (gxw - 1)
                                If Max_Count > i Then
                                    MainDisp.DataGridView1.Rows.Insert(i)
                                Else
                                    MainDisp.DataGridView1.Rows.Add()
                                End If
                            Next
                            Max_Count = Max_Count + (i - 1)
                            For i = 0 To Max_Count
                                MainDisp.DataGridView1.Rows(i).HeaderCell.Value = (i + 1).ToString()
                            Next


                        Else

                            ' Growing a block inside a filled table: Max_Count rises by the added
                            ' rows, and the row state after the block is moved down by them, from
                            ' the last row backwards. Grid rows are inserted at the block's end or
                            ' appended beyond Max_Count.
                            Max_Count = Max_Count + gxw

                            i = gxw
                            i2 = InRow + LastNo + gxw

                            ' Copies from the old last row backwards, so each source is read
                            ' before it is overwritten. With an old Max_Count of 20 and gxw 2, row
                            ' 20 moves to 22 first and row 19 to 21 next.
                            For Cnt = Max_Count - gxw To InRow + LastNo Step -1
                                SetClm1Para(Cnt + i) = SetClm1Para(Cnt)
                                SetClm2Para(Cnt + i) = SetClm2Para(Cnt)
                                SetClm2Paras(Cnt + i) = SetClm2Paras(Cnt)
                                SetClm3Para(Cnt + i) = SetClm3Para(Cnt)
                                SetClm4Para(Cnt + i) = SetClm4Para(Cnt)
                                SetClm4Paras(Cnt + i) = SetClm4Paras(Cnt)
                                SetClm45Para(Cnt + i) = SetClm45Para(Cnt)
                                SetClm5Para(Cnt + i) = SetClm5Para(Cnt)
                                SetClm6Para(Cnt + i) = SetClm6Para(Cnt)
                                SetClm6Para(Cnt) = TxtDataNo6.Text
                                MRORW_No(Cnt + i) = MRORW_No(Cnt)
                                MType_No(Cnt + i) = MType_No(Cnt)
                                MKiki_No(Cnt + i) = MKiki_No(Cnt)
                                MKiki_SubNo(Cnt + i) = MKiki_SubNo(Cnt)
                                MDataItem_No(Cnt + i) = MDataItem_No(Cnt)
                                Talvilio_flg(Cnt + i) = Talvilio_flg(Cnt)
                            Next

                            ' When the shift loop has run, Cnt is one below InRow + LastNo. The
                            ' rows from there to i2 - 1 take the new count text.
                            ComboNo = Cnt
                            For Cnt = ComboNo To i2 - 1
                                SetClm6Para(Cnt) = TxtDataNo6.Text
                            Next

                            ' The previous loop leaves Cnt at i2, so the rows from i2 + gxw onward
                            ' take the counts saved gxw rows earlier. With i2 16 and gxw 2, rows
                            ' 18 to 499 take the saved counts of rows 16 to 497.
                            i = Cnt + gxw
                            For Cnt = i To 499
                                SetClm6Para(Cnt) = SetClm6Para_old(Cnt - gxw)
                            Next

                            ' Adds one grid row for each new block row, inserting inside the table
                            ' and appending past Max_Count.
                            For Cnt = InRow + LastNo To i2 - 1
                                If Cnt > Max_Count Then
                                    MainDisp.DataGridView1.Rows.Add()
                                Else
                                    MainDisp.DataGridView1.Rows.Insert(Cnt)
                                End If
                            Next

                            ' The grid is kept to 500 rows: the rows from index 500 on are removed
                            ' and Max_Count is capped at 499.
                            If Max_Count > 499 Then
                                For Cnt = Max_Count To 500 Step -1
                                    MainDisp.DataGridView1.Rows.RemoveAt(Cnt)
                                Next
                                Max_Count = 499
                            End If
                            For Cnt = 0 To Max_Count
                                MainDisp.DataGridView1.Rows(Cnt).HeaderCell.Value = (Cnt + 1).ToString()
                            Next

                        End If
                    Case 2

                        ' Shrinking removes gxw rows from the end of the block, working backwards
                        ' so the lower indexes stay valid. With InRow 10, LastNo 5 and gxw 2, rows
                        ' 14 and 13 are unlocked, whitened, emptied and removed, and i ends at 12.
                        For i = InRow + (LastNo - 1) To InRow + LastNo - gxw Step -1
                            MainDisp.DataGridView1.Rows(i).Cells(0).ReadOnly = False
                            MainDisp.DataGridView1.Rows(i).Cells(1).ReadOnly = False
                            MainDisp.DataGridView1.Rows(i).Cells(2).ReadOnly = False
                            MainDisp.DataGridView1.Rows(i).Cells(3).ReadOnly = False
                            MainDisp.DataGridView1.Rows(i).Cells(4).ReadOnly = False
                            MainDisp.DataGridView1.Rows(i).Cells(5).ReadOnly = False
                            MainDisp.DataGridView1.Rows(i).Cells(6).ReadOnly = False

                            MainDisp.DataGridView1.Rows(i).Cells(0).Style.BackColor = Color.White
                            MainDisp.DataGridView1.Rows(i).Cells(1).Style.BackColor = Color.White
                            MainDisp.DataGridView1.Rows(i).Cells(2).Style.BackColor = Color.White
                            MainDisp.DataGridView1.Rows(i).Cells(3).Style.BackColor = Color.White
                            MainDisp.DataGridView1.Rows(i).Cells(4).Style.BackColor = Color.White
                            MainDisp.DataGridView1.Rows(i).Cells(5).Style.BackColor = Color.White
                            MainDisp.DataGridView1.Rows(i).Cells(6).Style.BackColor = Color.White

                            MainDisp.DataGridView1.Rows(i).Cells(0).Value = vbNullString
                            MainDisp.DataGridView1.Rows(i).Cells(1).Value = vbNullString
                            MainDisp.DataGridView1.Rows(i).Cells(2).Value = vbNullString
                            MainDisp.DataGridView1.Rows(i).Cells(3).Value = vbNullString
                            MainDisp.DataGridView1.Rows(i).Cells(4).Value = vbNullString
                            MainDisp.DataGridView1.Rows(i).Cells(5).Value = vbNullString
                            MainDisp.DataGridView1.Rows(i).Cells(6).Value = vbNullString

                            SetClm5Para(i) = vbNullString
                            SetClm1Para(i) = vbNullString
                            SetClm4Para(i) = vbNullString
                            SetClm45Para(i) = vbNullString
                            SetClm2Para(i) = vbNullString
                            SetClm3Para(i) = vbNullString
                            SetClm6Para(i) = SetClm6Para(i + gxw)

                            MainDisp.DataGridView1.Rows.RemoveAt(i)
                        Next
                        ' Max_Count drops by the number of removed rows, the row state after the
                        ' block moves up by them, and stored counts past the new end are cleared
                        ' by the loop below.
                        Max_Count = Max_Count - gxw
                        ' The arrays move up when i, one below the removed rows, is still under
                        ' the new Max_Count. Otherwise every row from InRow to Max_Count takes the
                        ' new count.
                        If i < Max_Count Then
                            For Cnt = InRow + LastNo - gxw To Max_Count
                                SetClm1Para(Cnt) = SetClm1Para(Cnt + gxw)
                                SetClm2Para(Cnt) = SetClm2Para(Cnt + gxw)
                                SetClm2Paras(Cnt) = SetClm2Paras(Cnt + gxw)
                                SetClm3Para(Cnt) = SetClm3Para(Cnt + gxw)
                                SetClm4Para(Cnt) = SetClm4Para(Cnt + gxw)
                                SetClm4Paras(Cnt) = SetClm4Paras(Cnt + gxw)
                                SetClm45Para(Cnt) = SetClm45Para(Cnt + gxw)
                                SetClm5Para(Cnt) = SetClm5Para(Cnt + gxw)
                                SetClm6Para(Cnt) = SetClm6Para(Cnt + gxw)
                                MRORW_No(Cnt) = MRORW_No(Cnt + gxw)
                                MType_No(Cnt) = MType_No(Cnt + gxw)
                                MKiki_No(Cnt) = MKiki_No(Cnt + gxw)
                                MKiki_SubNo(Cnt) = MKiki_SubNo(Cnt + gxw)
                                MDataItem_No(Cnt) = MDataItem_No(Cnt + gxw)
                                Talvilio_flg(Cnt) = Talvilio_flg(Cnt + gxw)
                            Next
                        Else
                            For Cnt = InRow To Max_Count
                                SetClm6Para(Cnt) = Val(TxtDataNo6.Text)
                            Next
                        End If
                        ' Both branches leave Cnt at Max_Count + 1, so the counts from there to
                        ' 499 are set to Nothing. A new Max_Count of 20 clears rows 21 to 499.
                        For Cnt = Cnt To 500 - 1
                            SetClm6Para(Cnt) = Nothing
                        Next
                        For Cnt = 0 To Max_Count
                            MainDisp.DataGridView1.Rows(Cnt).HeaderCell.Value = (Cnt + 1).ToString()
                        Next
                End Select
            End If
        End If
        ' Row headers are first sized to their text and then set to a width of 50.
        MainDisp.DataGridView1.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
        MainDisp.DataGridView1.RowHeadersWidth = 50

        ' Columns 0 to 5, plus column 6 for ASimate, are made unsortable, so the grid rows keep
        ' the order of the array indexes they mirror.
        If ComType = Hedar.TYPE.ASimate Then
            i = 1
        Else
            i = 0
        End If
        For gxw = 0 To 5 + i
            MainDisp.DataGridView1.Columns(gxw).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ' Stores the keys for row InRow. The address goes into both SetClm2Para and SetClm2Paras,
        ' and the device text such as "01(ABC)" goes into SetClm4Paras.
        SetClm1Para(InRow) = Key1
        SetClm2Para(InRow) = Key2
        SetClm2Paras(InRow) = Key2
        SetClm3Para(InRow) = Key3
        SetClm4Para(InRow) = Key4
        SetClm4Paras(InRow) = Key45
        SetClm45Para(InRow) = Key5
        SetClm5Para(InRow) = Key6
        SetClm6Para(InRow) = Key7
        Select Case ComType
            ' Cell layout: 0 start address, 1 RW/RO, 2 unit, 3 sub number, 4 address, 5 count, and
            ' for ASimate 6 block count.
            Case Hedar.TYPE.AB
                MainDisp.DataGridView1.Rows(InRow).Cells(0).Value = SetClm5Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(1).Value = SetClm1Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(2).Value = SetClm4Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(3).Value = SetClm45Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(4).Value = SetClm2Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(5).Value = SetClm3Para(InRow)
            Case Hedar.TYPE.ASimate
                MainDisp.DataGridView1.Rows(InRow).Cells(0).Value = SetClm5Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(1).Value = SetClm1Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(2).Value = SetClm4Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(3).Value = SetClm45Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(4).Value = SetClm2Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(5).Value = SetClm3Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(6).Value = SetClm6Para(InRow)
                ' ComboNo is the last row of the block. InRow 10 with Key7 "4" gives 13, so rows
                ' 11 to 13 are filled below.
                ComboNo = InRow + (Val(Key7) - 1)
                For i = InRow + 1 To ComboNo
                    ' Only result 3 appends grid rows here, because the resize above has already
                    ' sized the table for results 1 and 2.
                    If result = 3 Then
                        MainDisp.DataGridView1.Rows.Add()
                        MainDisp.DataGridView1.Rows(i).HeaderCell.Value = (i + 1).ToString()
                    End If
                    ' Block rows get consecutive start addresses. Start "200" at row 10 gives
                    ' "202" at row 12.
                    gxw = Val(SetClm5Para(InRow)) + (i - InRow)
                    SetClm5Para(i) = Format(gxw)
                    MainDisp.DataGridView1.Rows(i).Cells(0).Value = SetClm5Para(i)
                    ' Editable follow-on rows are emptied from cell 1 on. DataGridViewChange then
                    ' finds an empty cell 1 and locks each such row in light blue.
                    If MainDisp.DataGridView1.Rows(i).Cells(1).ReadOnly = False Then
                        MainDisp.DataGridView1.Rows(i).Cells(1).Value = vbNullString
                        MainDisp.DataGridView1.Rows(i).Cells(2).Value = vbNullString
                        MainDisp.DataGridView1.Rows(i).Cells(3).Value = vbNullString
                        MainDisp.DataGridView1.Rows(i).Cells(4).Value = vbNullString
                        MainDisp.DataGridView1.Rows(i).Cells(5).Value = vbNullString
                        MainDisp.DataGridView1.Rows(i).Cells(6).Value = vbNullString
                    End If
                    SetClm1Para(i) = SetClm1Para(InRow)
                    SetClm4Para(i) = SetClm4Para(InRow)
                    SetClm4Paras(i) = SetClm4Paras(InRow)
                    SetClm45Para(i) = SetClm45Para(InRow)
                    SetClm2Para(i) = SetClm2Para(InRow)
                    SetClm3Para(i) = SetClm3Para(InRow)
                    SetClm6Para(i) = SetClm6Para(InRow)
                    Select Case SetClm1Para(InRow)
                        Case "RW"
                            MRORW_No(i) = 0
                        Case "RO"
                            MRORW_No(i) = 1
                        Case Else
                            MRORW_No(i) = 2
                    End Select
                    ' The numeric codes for each follow-on row are read back from the leading
                    ' characters of the text keys. "01(ABC)" gives device 1, and "05" gives sub
                    ' number 5.
                    MType_No(i) = Val(Strings.Left(SetClm4Paras(InRow), 2))
                    MKiki_No(i) = Val(Strings.Left(SetClm4Para(InRow), 2))
                    MKiki_SubNo(i) = Val(Strings.Left(SetClm45Para(InRow), 2))
                    MDataItem_No(i) = Val(Strings.Left(SetClm2Para(InRow), 4))
                Next
                ' The loop leaves i at ComboNo + 1. Every row from there to Max_Count is
                ' renumbered as the main screen's start plus the row index, so start "100" gives
                ' row 15 "115".
                If i <= Max_Count Then
                    For i = i To Max_Count
                        gxw = Val(MainDisp.TxtSysNo2.Text) + (i)
                        SetClm5Para(i) = Format(gxw)
                        MainDisp.DataGridView1.Rows(i).Cells(0).Value = SetClm5Para(i)
                    Next
                End If
            ' The address-box type leaves the sub number and count cells empty.
            Case Hedar.TYPE.AnyWire
                MainDisp.DataGridView1.Rows(InRow).Cells(0).Value = SetClm5Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(1).Value = SetClm1Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(2).Value = SetClm4Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(3).Value = vbNullString
                MainDisp.DataGridView1.Rows(InRow).Cells(4).Value = SetClm2Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(5).Value = vbNullString
            ' SE rows show a range of 20 addresses: start "100" is shown as "100", then the msg099
            ' text, then "119".
            Case Hedar.TYPE.SE
                If SetClm5Para(InRow) = vbNullString Then
                    MainDisp.DataGridView1.Rows(InRow).Cells(0).Value = vbNullString
                Else
                    If InRow = 0 Then
                        i = Val(SetClm5Para(InRow)) + 19
                        NewSetNo = SetClm5Para(InRow) & My.Resources.Resources.msg099 & Format(i)
                    Else
                        i = Val(SetClm5Para(InRow))
                        NewSetNo = SetClm5Para(InRow) & My.Resources.Resources.msg099 & Format(i + 19)
                    End If
                    MainDisp.DataGridView1.Rows(InRow).Cells(0).Value = NewSetNo
                End If
                MainDisp.DataGridView1.Rows(InRow).Cells(1).Value = SetClm1Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(2).Value = vbNullString
                MainDisp.DataGridView1.Rows(InRow).Cells(3).Value = vbNullString
                MainDisp.DataGridView1.Rows(InRow).Cells(4).Value = SetClm2Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(5).Value = SetClm3Para(InRow)
            ' The remaining types, Contal included, leave the start, unit and sub number cells
            ' empty.
            Case Else
                MainDisp.DataGridView1.Rows(InRow).Cells(0).Value = vbNullString
                MainDisp.DataGridView1.Rows(InRow).Cells(1).Value = SetClm1Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(2).Value = vbNullString
                MainDisp.DataGridView1.Rows(InRow).Cells(3).Value = vbNullString
                MainDisp.DataGridView1.Rows(InRow).Cells(4).Value = SetClm2Para(InRow)
                MainDisp.DataGridView1.Rows(InRow).Cells(5).Value = SetClm3Para(InRow)
        End Select
        ' Refreshes the module-level codes and this row's arrays from the final combo selections.
        ' These values replace the codes set earlier in this method.
        RORW_No = CmbDataNo1.SelectedIndex
        MRORW_No(InRow) = CmbDataNo1.SelectedIndex
        Type_No = Cmb_Kiki.SelectedIndex
        MType_No(InRow) = Cmb_Kiki.SelectedIndex
        If Cmb_Kiki.SelectedIndex <> 0 Then
            DataItem_No = Cmb_Dataitem.SelectedIndex
            MDataItem_No(InRow) = Cmb_Dataitem.SelectedIndex
        Else
            DataItem_No = 0
            MDataItem_No(InRow) = 0
        End If
        Kiki_No = Cmb_No.SelectedIndex
        MKiki_No(InRow) = Cmb_No.SelectedIndex
        Kiki_SubNo = Cmb_SubNo.SelectedIndex
        MKiki_SubNo(InRow) = Cmb_SubNo.SelectedIndex
        If ComType = Hedar.TYPE.ASimate Then
            ' ComboNo is the block's last row, so this keeps its address. With count 1, that is
            ' row InRow itself.
            PLC_Addres_Old = SetClm5Para(ComboNo)
        Else
            ' SE and Contal clear the start box, so PLC_Addres_Old becomes empty for them.
            If ComType = Hedar.TYPE.SE Or ComType = Hedar.TYPE.Contal Then
                TxtDataNo5.Text = vbNullString
            End If
            PLC_Addres_Old = TxtDataNo5.Text
        End If

        ' Recolouring comes after the cells are written, because DataGridViewChange reads cell 1
        ' and cell 6 to choose colours and the block size.
        DataGridViewChange()

        ' Clears the same flags as Cancel before closing, so the next opening starts with handlers
        ' that skip their first event.
        Kiki_flg = False
        Cont_Selectflg = False
        Me.Close()
        Exit Sub

Err_SetData:
        Resume Next
    End Sub

    ''' <summary>
    ''' Counts the lines of fnm. With spct False it counts lines that are not blank. With spct True
    ''' it counts every line and sets Midle_No to the index of the last line whose first four
    ''' characters match the first line's. Lines "ABCD1", "x", "ABCD2" and "ABCD3" return 4 and set
    ''' Midle_No to 3. It returns -1 when the file cannot be opened and -2 when reading fails.
    ''' </summary>
    Public Function CntRec(ByRef fnm As String, ByRef spct As Boolean) As Integer
        Dim Fno As Integer
        Dim Rno As Integer
        Dim Wstr As String

        CntRec = -1
        On Error Resume Next

        Fno = FreeFile()
        FileOpen(Fno, fnm, OpenMode.Input, , , 32000)
        ' With On Error Resume Next active, a failed open shows only in Err.Number, and the
        ' function then returns the -1 set above.
        If Err.Number <> 0 Then Exit Function

        Rno = 0

        Dim TestS As String

        TestS = Nothing

        Do Until EOF(Fno)
            Wstr = LineInput(Fno)
            If spct Then
                If Rno = 0 Then
                    TestS = Microsoft.VisualBasic.Left(Wstr, 4)
                    Rno = Rno + 1
                Else
                    If TestS = Microsoft.VisualBasic.Left(Wstr, 4) Then
                        ' Midle_No is written only when a later line matches, so it keeps its
                        ' previous value when no line matches.
                        Midle_No = Rno
                    End If
                    Rno = Rno + 1
                End If
            Else
                If Trim(Wstr) <> "" Then
                    Rno = Rno + 1
                End If
            End If
        Loop

        If Err.Number <> 0 Then
            Rno = -2
        End If
        FileClose(Fno)
        ' Turns off the Resume Next handling before the count is returned.
        On Error GoTo 0
        CntRec = Rno
        Exit Function
    End Function

    ''' <summary>
    ''' Handles both radios. While Cont_Selectflg is False, which includes the time before Load sets
    ''' it, changes are ignored.
    ''' </summary>
    Private Sub Rdb_Protocol1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdb_Protocol1.CheckedChanged, Rdb_Protocol2.CheckedChanged
        If Cont_Selectflg = False Then
            Exit Sub
        End If
        If sender Is Rdb_Protocol1 Then
            Cmb_Kiki.Visible = True
            ' Protocol 1 shows the device combo, and the data item combo only when a device file
            ' entry is selected.
            If Cmb_Kiki.SelectedIndex = 0 Then
                Cmb_Dataitem.Visible = False
            Else
                Cmb_Dataitem.Visible = True
            End If
            Talvilio_flg(InRow) = 0
        ElseIf sender Is Rdb_Protocol2 Then
            Cmb_Kiki.Visible = False
            Cmb_Dataitem.Visible = False
            Talvilio_flg(InRow) = 1
        End If
    End Sub

    ''' <summary>
    ''' While OldData_flg is False, the first change only sets the flag, so the selection made by
    ''' Load does not overwrite the address box. Later choices copy the first four characters of the
    ''' line, so "0012,..." gives address "0012".
    ''' </summary>
    Private Sub Cmb_Dataitem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Dataitem.SelectedIndexChanged
        If OldData_flg = False Then
            OldData_flg = True
        Else

            TxtDataNo2.Text = Strings.Left(Cmb_Dataitem.SelectedItem, 4)

        End If
    End Sub

    ''' <summary>
    ''' Entry 0 (Talvilio), or no entry, hides the data item combo. A device entry fills it with the
    ''' lines of its file in the Device folder and shows it while protocol 1 is chosen.
    ''' </summary>
    Private Sub Cmb_Kiki_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fnm As String
        Dim Fno, Cnt, i As Integer

        If Cmb_Kiki.SelectedIndex < 1 Then
            Cmb_Dataitem.Visible = False
            Exit Sub
        End If
        ' The path is the entry text plus ".csv", so the entry "01_ABC" opens Device\01_ABC.csv.
        ' This reverses the extension trimming done in Load.
        fnm = My.Application.Info.DirectoryPath & "\Device\" & Cmb_Kiki.SelectedItem & ".csv"
        Cmb_Dataitem.Items.Clear()
        ' The line count from CntRec sets how many lines are read into the list, starting from the
        ' top of the file.
        Cnt = CntRec(fnm, False)
        Fno = FreeFile()
        FileOpen(Fno, fnm, OpenMode.Input)
        For i = 1 To Cnt
            Cmb_Dataitem.Items.Add(LineInput(Fno))
        Next
        FileClose(Fno)
        ' The data item list is shown only while protocol 1 is checked.
        Cmb_Dataitem.Visible = Rdb_Protocol1.Checked
    End Sub

    ''' <summary>
    ''' The first change after Load sets Kiki_flg False only arms the flag. Later changes refuse
    ''' unit 95 without Modbus and unit 0 with Modbus, and restore the stored unit, or unit 1 when
    ''' the stored unit is 0. The restore raises this event again with an allowed value, so it ends
    ''' there.
    ''' </summary>
    Private Sub Cmb_No_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_No.SelectedIndexChanged
        If Kiki_flg = False Then
            Kiki_flg = True
        Else
            If Modbus_flg = "0" And Cmb_No.SelectedIndex = 95 Then
                MsgBox(My.Resources.Resources.msg035)
                Cmb_No.SelectedIndex = MKiki_No(InRow)
            ElseIf Modbus_flg = "1" And Cmb_No.SelectedIndex = 0 Then
                MsgBox(My.Resources.Resources.msg041)
                If MKiki_No(InRow) = 0 Then
                    Cmb_No.SelectedIndex = 1
                Else
                    Cmb_No.SelectedIndex = MKiki_No(InRow)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' RO (index 1) sets the count to "0" and locks the box. RW or "--" unlocks the box, except for
    ''' SE and Contal, and restores the stored count of the row above, or row 0's own count when
    ''' InRow is 0.
    ''' </summary>
    Private Sub CmbDataNo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbDataNo1.SelectedIndexChanged
        Select Case CmbDataNo1.SelectedIndex
            Case 1
                TxtDataNo3.Text = "0"
                TxtDataNo3.Enabled = False
            Case Else
                Select Case ComType
                    Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                        TxtDataNo3.Enabled = False
                    Case Else
                        TxtDataNo3.Enabled = True
                End Select
                If InRow = 0 Then
                    TxtDataNo3.Text = SetClm3Para(InRow)
                Else
                    TxtDataNo3.Text = SetClm3Para(InRow - 1)
                End If
        End Select
    End Sub
End Class
