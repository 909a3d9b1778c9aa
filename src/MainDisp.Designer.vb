Partial Class MainDisp
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainDisp))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.Menu_File = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_FileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_FileLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.Menu_Exit = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_Setting = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_Comitem = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_Help = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_Help2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.Menu_Version = New System.Windows.Forms.ToolStripMenuItem
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.BtnWrite = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LblWrite2 = New System.Windows.Forms.Label
        Me.LblRead2 = New System.Windows.Forms.Label
        Me.TxtSysNo5 = New System.Windows.Forms.TextBox
        Me.LblSysNo5 = New System.Windows.Forms.Label
        Me.TxtSysNo4 = New System.Windows.Forms.TextBox
        Me.LblSysNo4 = New System.Windows.Forms.Label
        Me.LblSysNo3 = New System.Windows.Forms.Label
        Me.TxtSysNo2 = New System.Windows.Forms.TextBox
        Me.LblSysNo2 = New System.Windows.Forms.Label
        Me.TxtSysNo1 = New System.Windows.Forms.TextBox
        Me.LblSysNo1 = New System.Windows.Forms.Label
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.Grbsys = New System.Windows.Forms.GroupBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Chk_PLC = New System.Windows.Forms.CheckBox
        Me.Rdb_2 = New System.Windows.Forms.RadioButton
        Me.Rdb_1 = New System.Windows.Forms.RadioButton
        Me.GrbRW = New System.Windows.Forms.GroupBox
        Me.LblWrite = New System.Windows.Forms.Label
        Me.LblRead = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RbtPara4 = New System.Windows.Forms.RadioButton
        Me.BtnCancel1 = New System.Windows.Forms.Button
        Me.BtnRead = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.RbtPara3 = New System.Windows.Forms.RadioButton
        Me.RbtPara2 = New System.Windows.Forms.RadioButton
        Me.RbtPara1 = New System.Windows.Forms.RadioButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Lbl_Sheet = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.RbtComm5 = New System.Windows.Forms.RadioButton
        Me.RbtComm4 = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.RbtComm3 = New System.Windows.Forms.RadioButton
        Me.RbtComm2 = New System.Windows.Forms.RadioButton
        Me.RbtComm1 = New System.Windows.Forms.RadioButton
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Lbl_Sheet2 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Btn_Next = New System.Windows.Forms.Button
        Me.Btn_Back = New System.Windows.Forms.Button
        Me.Btn_End = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.WaitBar = New System.Windows.Forms.ProgressBar
        Me.Lbl_Port01 = New System.Windows.Forms.Label
        Me.Lbl_Port02 = New System.Windows.Forms.Label
        Me.HelpProvider2 = New System.Windows.Forms.HelpProvider
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Grbsys.SuspendLayout()
        Me.GrbRW.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_File, Me.Menu_Setting, Me.Menu_Help})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.HelpProvider2.SetShowHelp(Me.MenuStrip1, CType(resources.GetObject("MenuStrip1.ShowHelp"), Boolean))
        '
        'Menu_File
        '
        Me.Menu_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_FileSave, Me.Menu_FileLoad, Me.ToolStripSeparator1, Me.Menu_Exit})
        Me.Menu_File.Name = "Menu_File"
        resources.ApplyResources(Me.Menu_File, "Menu_File")
        '
        'Menu_FileSave
        '
        Me.Menu_FileSave.Name = "Menu_FileSave"
        resources.ApplyResources(Me.Menu_FileSave, "Menu_FileSave")
        '
        'Menu_FileLoad
        '
        Me.Menu_FileLoad.Name = "Menu_FileLoad"
        resources.ApplyResources(Me.Menu_FileLoad, "Menu_FileLoad")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'Menu_Exit
        '
        Me.Menu_Exit.Name = "Menu_Exit"
        resources.ApplyResources(Me.Menu_Exit, "Menu_Exit")
        '
        'Menu_Setting
        '
        Me.Menu_Setting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_Comitem})
        Me.Menu_Setting.Name = "Menu_Setting"
        resources.ApplyResources(Me.Menu_Setting, "Menu_Setting")
        '
        'Menu_Comitem
        '
        Me.Menu_Comitem.Name = "Menu_Comitem"
        resources.ApplyResources(Me.Menu_Comitem, "Menu_Comitem")
        '
        'Menu_Help
        '
        Me.Menu_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_Help2, Me.ToolStripSeparator2, Me.Menu_Version})
        Me.Menu_Help.Name = "Menu_Help"
        resources.ApplyResources(Me.Menu_Help, "Menu_Help")
        '
        'Menu_Help2
        '
        Me.Menu_Help2.Name = "Menu_Help2"
        resources.ApplyResources(Me.Menu_Help2, "Menu_Help2")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'Menu_Version
        '
        Me.Menu_Version.Name = "Menu_Version"
        resources.ApplyResources(Me.Menu_Version, "Menu_Version")
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DataGridView1.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.RowTemplate.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.RowTemplate.Height = 28
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.HelpProvider2.SetShowHelp(Me.DataGridView1, CType(resources.GetObject("DataGridView1.ShowHelp"), Boolean))
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.HelpProvider2.SetShowHelp(Me.ContextMenuStrip1, CType(resources.GetObject("ContextMenuStrip1.ShowHelp"), Boolean))
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        '
        'BtnWrite
        '
        resources.ApplyResources(Me.BtnWrite, "BtnWrite")
        Me.BtnWrite.Name = "BtnWrite"
        Me.HelpProvider2.SetShowHelp(Me.BtnWrite, CType(resources.GetObject("BtnWrite.ShowHelp"), Boolean))
        Me.BtnWrite.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.HelpProvider2.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.HelpProvider2.SetShowHelp(Me.Label2, CType(resources.GetObject("Label2.ShowHelp"), Boolean))
        '
        'LblWrite2
        '
        Me.LblWrite2.BackColor = System.Drawing.Color.White
        Me.LblWrite2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblWrite2, "LblWrite2")
        Me.LblWrite2.Name = "LblWrite2"
        Me.HelpProvider2.SetShowHelp(Me.LblWrite2, CType(resources.GetObject("LblWrite2.ShowHelp"), Boolean))
        '
        'LblRead2
        '
        Me.LblRead2.BackColor = System.Drawing.Color.White
        Me.LblRead2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblRead2, "LblRead2")
        Me.LblRead2.Name = "LblRead2"
        Me.HelpProvider2.SetShowHelp(Me.LblRead2, CType(resources.GetObject("LblRead2.ShowHelp"), Boolean))
        '
        'TxtSysNo5
        '
        resources.ApplyResources(Me.TxtSysNo5, "TxtSysNo5")
        Me.TxtSysNo5.Name = "TxtSysNo5"
        Me.HelpProvider2.SetShowHelp(Me.TxtSysNo5, CType(resources.GetObject("TxtSysNo5.ShowHelp"), Boolean))
        '
        'LblSysNo5
        '
        resources.ApplyResources(Me.LblSysNo5, "LblSysNo5")
        Me.LblSysNo5.Name = "LblSysNo5"
        Me.HelpProvider2.SetShowHelp(Me.LblSysNo5, CType(resources.GetObject("LblSysNo5.ShowHelp"), Boolean))
        '
        'TxtSysNo4
        '
        resources.ApplyResources(Me.TxtSysNo4, "TxtSysNo4")
        Me.TxtSysNo4.Name = "TxtSysNo4"
        Me.HelpProvider2.SetShowHelp(Me.TxtSysNo4, CType(resources.GetObject("TxtSysNo4.ShowHelp"), Boolean))
        '
        'LblSysNo4
        '
        resources.ApplyResources(Me.LblSysNo4, "LblSysNo4")
        Me.LblSysNo4.Name = "LblSysNo4"
        Me.HelpProvider2.SetShowHelp(Me.LblSysNo4, CType(resources.GetObject("LblSysNo4.ShowHelp"), Boolean))
        '
        'LblSysNo3
        '
        resources.ApplyResources(Me.LblSysNo3, "LblSysNo3")
        Me.LblSysNo3.Name = "LblSysNo3"
        Me.HelpProvider2.SetShowHelp(Me.LblSysNo3, CType(resources.GetObject("LblSysNo3.ShowHelp"), Boolean))
        '
        'TxtSysNo2
        '
        resources.ApplyResources(Me.TxtSysNo2, "TxtSysNo2")
        Me.TxtSysNo2.Name = "TxtSysNo2"
        Me.HelpProvider2.SetShowHelp(Me.TxtSysNo2, CType(resources.GetObject("TxtSysNo2.ShowHelp"), Boolean))
        '
        'LblSysNo2
        '
        resources.ApplyResources(Me.LblSysNo2, "LblSysNo2")
        Me.LblSysNo2.Name = "LblSysNo2"
        Me.HelpProvider2.SetShowHelp(Me.LblSysNo2, CType(resources.GetObject("LblSysNo2.ShowHelp"), Boolean))
        '
        'TxtSysNo1
        '
        resources.ApplyResources(Me.TxtSysNo1, "TxtSysNo1")
        Me.TxtSysNo1.Name = "TxtSysNo1"
        Me.HelpProvider2.SetShowHelp(Me.TxtSysNo1, CType(resources.GetObject("TxtSysNo1.ShowHelp"), Boolean))
        '
        'LblSysNo1
        '
        resources.ApplyResources(Me.LblSysNo1, "LblSysNo1")
        Me.LblSysNo1.Name = "LblSysNo1"
        Me.HelpProvider2.SetShowHelp(Me.LblSysNo1, CType(resources.GetObject("LblSysNo1.ShowHelp"), Boolean))
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.HelpProvider2.SetShowHelp(Me.BtnCancel, CType(resources.GetObject("BtnCancel.ShowHelp"), Boolean))
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Grbsys
        '
        Me.Grbsys.Controls.Add(Me.TextBox1)
        Me.Grbsys.Controls.Add(Me.Chk_PLC)
        Me.Grbsys.Controls.Add(Me.Rdb_2)
        Me.Grbsys.Controls.Add(Me.Rdb_1)
        Me.Grbsys.Controls.Add(Me.LblSysNo1)
        Me.Grbsys.Controls.Add(Me.TxtSysNo1)
        Me.Grbsys.Controls.Add(Me.TxtSysNo5)
        Me.Grbsys.Controls.Add(Me.LblSysNo2)
        Me.Grbsys.Controls.Add(Me.TxtSysNo2)
        Me.Grbsys.Controls.Add(Me.LblSysNo5)
        Me.Grbsys.Controls.Add(Me.LblSysNo3)
        Me.Grbsys.Controls.Add(Me.TxtSysNo4)
        Me.Grbsys.Controls.Add(Me.LblSysNo4)
        resources.ApplyResources(Me.Grbsys, "Grbsys")
        Me.Grbsys.Name = "Grbsys"
        Me.HelpProvider2.SetShowHelp(Me.Grbsys, CType(resources.GetObject("Grbsys.ShowHelp"), Boolean))
        Me.Grbsys.TabStop = False
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'Chk_PLC
        '
        Me.Chk_PLC.Checked = True
        Me.Chk_PLC.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.Chk_PLC, "Chk_PLC")
        Me.Chk_PLC.Name = "Chk_PLC"
        Me.HelpProvider2.SetShowHelp(Me.Chk_PLC, CType(resources.GetObject("Chk_PLC.ShowHelp"), Boolean))
        Me.Chk_PLC.UseVisualStyleBackColor = True
        '
        'Rdb_2
        '
        resources.ApplyResources(Me.Rdb_2, "Rdb_2")
        Me.Rdb_2.Name = "Rdb_2"
        Me.HelpProvider2.SetShowHelp(Me.Rdb_2, CType(resources.GetObject("Rdb_2.ShowHelp"), Boolean))
        Me.Rdb_2.UseVisualStyleBackColor = True
        '
        'Rdb_1
        '
        Me.Rdb_1.Checked = True
        resources.ApplyResources(Me.Rdb_1, "Rdb_1")
        Me.Rdb_1.Name = "Rdb_1"
        Me.Rdb_1.TabStop = True
        Me.Rdb_1.UseVisualStyleBackColor = True
        '
        'GrbRW
        '
        Me.GrbRW.Controls.Add(Me.BtnCancel)
        Me.GrbRW.Controls.Add(Me.BtnWrite)
        resources.ApplyResources(Me.GrbRW, "GrbRW")
        Me.GrbRW.Name = "GrbRW"
        Me.HelpProvider2.SetShowHelp(Me.GrbRW, CType(resources.GetObject("GrbRW.ShowHelp"), Boolean))
        Me.GrbRW.TabStop = False
        '
        'LblWrite
        '
        resources.ApplyResources(Me.LblWrite, "LblWrite")
        Me.LblWrite.Name = "LblWrite"
        Me.HelpProvider2.SetShowHelp(Me.LblWrite, CType(resources.GetObject("LblWrite.ShowHelp"), Boolean))
        '
        'LblRead
        '
        resources.ApplyResources(Me.LblRead, "LblRead")
        Me.LblRead.Name = "LblRead"
        Me.HelpProvider2.SetShowHelp(Me.LblRead, CType(resources.GetObject("LblRead.ShowHelp"), Boolean))
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.HelpProvider2.SetShowHelp(Me.TabControl1, CType(resources.GetObject("TabControl1.ShowHelp"), Boolean))
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.HelpProvider2.SetShowHelp(Me.TabPage1, CType(resources.GetObject("TabPage1.ShowHelp"), Boolean))
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbtPara4)
        Me.GroupBox1.Controls.Add(Me.BtnCancel1)
        Me.GroupBox1.Controls.Add(Me.BtnRead)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.RbtPara3)
        Me.GroupBox1.Controls.Add(Me.RbtPara2)
        Me.GroupBox1.Controls.Add(Me.RbtPara1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.HelpProvider2.SetShowHelp(Me.GroupBox1, CType(resources.GetObject("GroupBox1.ShowHelp"), Boolean))
        Me.GroupBox1.TabStop = False
        '
        'RbtPara4
        '
        resources.ApplyResources(Me.RbtPara4, "RbtPara4")
        Me.RbtPara4.Name = "RbtPara4"
        Me.HelpProvider2.SetShowHelp(Me.RbtPara4, CType(resources.GetObject("RbtPara4.ShowHelp"), Boolean))
        Me.RbtPara4.UseVisualStyleBackColor = True
        '
        'BtnCancel1
        '
        resources.ApplyResources(Me.BtnCancel1, "BtnCancel1")
        Me.BtnCancel1.Name = "BtnCancel1"
        Me.HelpProvider2.SetShowHelp(Me.BtnCancel1, CType(resources.GetObject("BtnCancel1.ShowHelp"), Boolean))
        Me.BtnCancel1.UseVisualStyleBackColor = True
        '
        'BtnRead
        '
        resources.ApplyResources(Me.BtnRead, "BtnRead")
        Me.BtnRead.Name = "BtnRead"
        Me.HelpProvider2.SetShowHelp(Me.BtnRead, CType(resources.GetObject("BtnRead.ShowHelp"), Boolean))
        Me.BtnRead.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.HelpProvider2.SetShowHelp(Me.Label4, CType(resources.GetObject("Label4.ShowHelp"), Boolean))
        '
        'RbtPara3
        '
        resources.ApplyResources(Me.RbtPara3, "RbtPara3")
        Me.RbtPara3.Name = "RbtPara3"
        Me.HelpProvider2.SetShowHelp(Me.RbtPara3, CType(resources.GetObject("RbtPara3.ShowHelp"), Boolean))
        Me.RbtPara3.UseVisualStyleBackColor = True
        '
        'RbtPara2
        '
        resources.ApplyResources(Me.RbtPara2, "RbtPara2")
        Me.RbtPara2.Name = "RbtPara2"
        Me.HelpProvider2.SetShowHelp(Me.RbtPara2, CType(resources.GetObject("RbtPara2.ShowHelp"), Boolean))
        Me.RbtPara2.UseVisualStyleBackColor = True
        '
        'RbtPara1
        '
        Me.RbtPara1.Checked = True
        resources.ApplyResources(Me.RbtPara1, "RbtPara1")
        Me.RbtPara1.Name = "RbtPara1"
        Me.HelpProvider2.SetShowHelp(Me.RbtPara1, CType(resources.GetObject("RbtPara1.ShowHelp"), Boolean))
        Me.RbtPara1.TabStop = True
        Me.RbtPara1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Lbl_Sheet)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.HelpProvider2.SetShowHelp(Me.TabPage2, CType(resources.GetObject("TabPage2.ShowHelp"), Boolean))
        '
        'Lbl_Sheet
        '
        Me.Lbl_Sheet.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Lbl_Sheet.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_Sheet, "Lbl_Sheet")
        Me.Lbl_Sheet.Name = "Lbl_Sheet"
        Me.HelpProvider2.SetShowHelp(Me.Lbl_Sheet, CType(resources.GetObject("Lbl_Sheet.ShowHelp"), Boolean))
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RbtComm5)
        Me.GroupBox3.Controls.Add(Me.RbtComm4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.RbtComm3)
        Me.GroupBox3.Controls.Add(Me.RbtComm2)
        Me.GroupBox3.Controls.Add(Me.RbtComm1)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.HelpProvider2.SetShowHelp(Me.GroupBox3, CType(resources.GetObject("GroupBox3.ShowHelp"), Boolean))
        Me.GroupBox3.TabStop = False
        '
        'RbtComm5
        '
        resources.ApplyResources(Me.RbtComm5, "RbtComm5")
        Me.RbtComm5.Name = "RbtComm5"
        Me.HelpProvider2.SetShowHelp(Me.RbtComm5, CType(resources.GetObject("RbtComm5.ShowHelp"), Boolean))
        Me.RbtComm5.UseVisualStyleBackColor = True
        '
        'RbtComm4
        '
        resources.ApplyResources(Me.RbtComm4, "RbtComm4")
        Me.RbtComm4.Name = "RbtComm4"
        Me.HelpProvider2.SetShowHelp(Me.RbtComm4, CType(resources.GetObject("RbtComm4.ShowHelp"), Boolean))
        Me.RbtComm4.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        Me.HelpProvider2.SetShowHelp(Me.Label3, CType(resources.GetObject("Label3.ShowHelp"), Boolean))
        '
        'RbtComm3
        '
        resources.ApplyResources(Me.RbtComm3, "RbtComm3")
        Me.RbtComm3.Name = "RbtComm3"
        Me.HelpProvider2.SetShowHelp(Me.RbtComm3, CType(resources.GetObject("RbtComm3.ShowHelp"), Boolean))
        Me.RbtComm3.UseVisualStyleBackColor = True
        '
        'RbtComm2
        '
        resources.ApplyResources(Me.RbtComm2, "RbtComm2")
        Me.RbtComm2.Name = "RbtComm2"
        Me.HelpProvider2.SetShowHelp(Me.RbtComm2, CType(resources.GetObject("RbtComm2.ShowHelp"), Boolean))
        Me.RbtComm2.UseVisualStyleBackColor = True
        '
        'RbtComm1
        '
        Me.RbtComm1.Checked = True
        resources.ApplyResources(Me.RbtComm1, "RbtComm1")
        Me.RbtComm1.Name = "RbtComm1"
        Me.HelpProvider2.SetShowHelp(Me.RbtComm1, CType(resources.GetObject("RbtComm1.ShowHelp"), Boolean))
        Me.RbtComm1.TabStop = True
        Me.RbtComm1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.Lbl_Sheet2)
        Me.TabPage3.Controls.Add(Me.Grbsys)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.HelpProvider2.SetShowHelp(Me.TabPage3, CType(resources.GetObject("TabPage3.ShowHelp"), Boolean))
        '
        'Lbl_Sheet2
        '
        Me.Lbl_Sheet2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Lbl_Sheet2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_Sheet2, "Lbl_Sheet2")
        Me.Lbl_Sheet2.Name = "Lbl_Sheet2"
        Me.HelpProvider2.SetShowHelp(Me.Lbl_Sheet2, CType(resources.GetObject("Lbl_Sheet2.ShowHelp"), Boolean))
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.Label1)
        Me.TabPage4.Controls.Add(Me.Label2)
        Me.TabPage4.Controls.Add(Me.DataGridView1)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.HelpProvider2.SetShowHelp(Me.TabPage4, CType(resources.GetObject("TabPage4.ShowHelp"), Boolean))
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.GrbRW)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.HelpProvider2.SetShowHelp(Me.TabPage5, CType(resources.GetObject("TabPage5.ShowHelp"), Boolean))
        '
        'Btn_Next
        '
        resources.ApplyResources(Me.Btn_Next, "Btn_Next")
        Me.Btn_Next.Name = "Btn_Next"
        Me.HelpProvider2.SetShowHelp(Me.Btn_Next, CType(resources.GetObject("Btn_Next.ShowHelp"), Boolean))
        Me.Btn_Next.UseVisualStyleBackColor = True
        '
        'Btn_Back
        '
        resources.ApplyResources(Me.Btn_Back, "Btn_Back")
        Me.Btn_Back.Name = "Btn_Back"
        Me.HelpProvider2.SetShowHelp(Me.Btn_Back, CType(resources.GetObject("Btn_Back.ShowHelp"), Boolean))
        Me.Btn_Back.UseVisualStyleBackColor = True
        '
        'Btn_End
        '
        resources.ApplyResources(Me.Btn_End, "Btn_End")
        Me.Btn_End.Name = "Btn_End"
        Me.HelpProvider2.SetShowHelp(Me.Btn_End, CType(resources.GetObject("Btn_End.ShowHelp"), Boolean))
        Me.Btn_End.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.WaitBar)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.HelpProvider2.SetShowHelp(Me.GroupBox2, CType(resources.GetObject("GroupBox2.ShowHelp"), Boolean))
        Me.GroupBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Khaki
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        Me.HelpProvider2.SetShowHelp(Me.Label5, CType(resources.GetObject("Label5.ShowHelp"), Boolean))
        '
        'WaitBar
        '
        resources.ApplyResources(Me.WaitBar, "WaitBar")
        Me.WaitBar.Maximum = 500
        Me.WaitBar.Name = "WaitBar"
        Me.HelpProvider2.SetShowHelp(Me.WaitBar, CType(resources.GetObject("WaitBar.ShowHelp"), Boolean))
        '
        'Lbl_Port01
        '
        resources.ApplyResources(Me.Lbl_Port01, "Lbl_Port01")
        Me.Lbl_Port01.Name = "Lbl_Port01"
        Me.HelpProvider2.SetShowHelp(Me.Lbl_Port01, CType(resources.GetObject("Lbl_Port01.ShowHelp"), Boolean))
        '
        'Lbl_Port02
        '
        Me.Lbl_Port02.BackColor = System.Drawing.Color.White
        Me.Lbl_Port02.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_Port02, "Lbl_Port02")
        Me.Lbl_Port02.Name = "Lbl_Port02"
        Me.HelpProvider2.SetShowHelp(Me.Lbl_Port02, CType(resources.GetObject("Lbl_Port02.ShowHelp"), Boolean))
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'MainDisp
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Lbl_Port01)
        Me.Controls.Add(Me.Lbl_Port02)
        Me.Controls.Add(Me.Btn_End)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Btn_Back)
        Me.Controls.Add(Me.Btn_Next)
        Me.Controls.Add(Me.LblWrite2)
        Me.Controls.Add(Me.LblWrite)
        Me.Controls.Add(Me.LblRead)
        Me.Controls.Add(Me.LblRead2)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainDisp"
        Me.HelpProvider2.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Grbsys.ResumeLayout(False)
        Me.Grbsys.PerformLayout()
        Me.GrbRW.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
