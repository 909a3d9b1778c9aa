<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubDisp_Set
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubDisp_Set))
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnSet = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbDataNo1 = New System.Windows.Forms.ComboBox()
        Me.TxtDataNo6 = New System.Windows.Forms.TextBox()
        Me.LblDataNo6 = New System.Windows.Forms.Label()
        Me.LblDataNo1 = New System.Windows.Forms.Label()
        Me.TxtDataNo5 = New System.Windows.Forms.TextBox()
        Me.LblDataNo2 = New System.Windows.Forms.Label()
        Me.TxtDataNo2 = New System.Windows.Forms.TextBox()
        Me.LblDataNo5 = New System.Windows.Forms.Label()
        Me.LblDataNo3 = New System.Windows.Forms.Label()
        Me.TxtDataNo3 = New System.Windows.Forms.TextBox()
        Me.LblDataNo4 = New System.Windows.Forms.Label()
        Me.LblDataNo45 = New System.Windows.Forms.Label()
        Me.CkbCont = New System.Windows.Forms.CheckBox()
        Me.TxtSet2 = New System.Windows.Forms.TextBox()
        Me.LblSet = New System.Windows.Forms.Label()
        Me.Cmb_Dataitem = New System.Windows.Forms.ComboBox()
        Me.Cmb_No = New System.Windows.Forms.ComboBox()
        Me.Cmb_SubNo = New System.Windows.Forms.ComboBox()
        Me.TxtDataNo4 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Cmb_Kiki = New System.Windows.Forms.ComboBox()
        Me.Rdb_Protocol2 = New System.Windows.Forms.RadioButton()
        Me.Rdb_Protocol1 = New System.Windows.Forms.RadioButton()
        Me.Lbl_mod = New System.Windows.Forms.Label()
        Me.LblDataNo3_1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnSet
        '
        resources.ApplyResources(Me.BtnSet, "BtnSet")
        Me.BtnSet.Name = "BtnSet"
        Me.BtnSet.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'CmbDataNo1
        '
        resources.ApplyResources(Me.CmbDataNo1, "CmbDataNo1")
        Me.CmbDataNo1.FormattingEnabled = True
        Me.CmbDataNo1.Items.AddRange(New Object() {resources.GetString("CmbDataNo1.Items"), resources.GetString("CmbDataNo1.Items1"), resources.GetString("CmbDataNo1.Items2")})
        Me.CmbDataNo1.Name = "CmbDataNo1"
        '
        'TxtDataNo6
        '
        resources.ApplyResources(Me.TxtDataNo6, "TxtDataNo6")
        Me.TxtDataNo6.Name = "TxtDataNo6"
        '
        'LblDataNo6
        '
        resources.ApplyResources(Me.LblDataNo6, "LblDataNo6")
        Me.LblDataNo6.Name = "LblDataNo6"
        '
        'LblDataNo1
        '
        resources.ApplyResources(Me.LblDataNo1, "LblDataNo1")
        Me.LblDataNo1.Name = "LblDataNo1"
        '
        'TxtDataNo5
        '
        resources.ApplyResources(Me.TxtDataNo5, "TxtDataNo5")
        Me.TxtDataNo5.Name = "TxtDataNo5"
        '
        'LblDataNo2
        '
        resources.ApplyResources(Me.LblDataNo2, "LblDataNo2")
        Me.LblDataNo2.Name = "LblDataNo2"
        '
        'TxtDataNo2
        '
        resources.ApplyResources(Me.TxtDataNo2, "TxtDataNo2")
        Me.TxtDataNo2.Name = "TxtDataNo2"
        '
        'LblDataNo5
        '
        resources.ApplyResources(Me.LblDataNo5, "LblDataNo5")
        Me.LblDataNo5.Name = "LblDataNo5"
        '
        'LblDataNo3
        '
        resources.ApplyResources(Me.LblDataNo3, "LblDataNo3")
        Me.LblDataNo3.Name = "LblDataNo3"
        '
        'TxtDataNo3
        '
        resources.ApplyResources(Me.TxtDataNo3, "TxtDataNo3")
        Me.TxtDataNo3.Name = "TxtDataNo3"
        '
        'LblDataNo4
        '
        resources.ApplyResources(Me.LblDataNo4, "LblDataNo4")
        Me.LblDataNo4.Name = "LblDataNo4"
        '
        'LblDataNo45
        '
        resources.ApplyResources(Me.LblDataNo45, "LblDataNo45")
        Me.LblDataNo45.Name = "LblDataNo45"
        '
        'CkbCont
        '
        resources.ApplyResources(Me.CkbCont, "CkbCont")
        Me.CkbCont.Name = "CkbCont"
        Me.CkbCont.UseVisualStyleBackColor = True
        '
        'TxtSet2
        '
        resources.ApplyResources(Me.TxtSet2, "TxtSet2")
        Me.TxtSet2.Name = "TxtSet2"
        '
        'LblSet
        '
        resources.ApplyResources(Me.LblSet, "LblSet")
        Me.LblSet.Name = "LblSet"
        '
        'Cmb_Dataitem
        '
        resources.ApplyResources(Me.Cmb_Dataitem, "Cmb_Dataitem")
        Me.Cmb_Dataitem.FormattingEnabled = True
        Me.Cmb_Dataitem.Name = "Cmb_Dataitem"
        '
        'Cmb_No
        '
        resources.ApplyResources(Me.Cmb_No, "Cmb_No")
        Me.Cmb_No.FormattingEnabled = True
        Me.Cmb_No.Name = "Cmb_No"
        '
        'Cmb_SubNo
        '
        resources.ApplyResources(Me.Cmb_SubNo, "Cmb_SubNo")
        Me.Cmb_SubNo.FormattingEnabled = True
        Me.Cmb_SubNo.Name = "Cmb_SubNo"
        '
        'TxtDataNo4
        '
        resources.ApplyResources(Me.TxtDataNo4, "TxtDataNo4")
        Me.TxtDataNo4.Name = "TxtDataNo4"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Cmb_Kiki)
        Me.GroupBox1.Controls.Add(Me.Rdb_Protocol2)
        Me.GroupBox1.Controls.Add(Me.Rdb_Protocol1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Cmb_Kiki
        '
        Me.Cmb_Kiki.FormattingEnabled = True
        resources.ApplyResources(Me.Cmb_Kiki, "Cmb_Kiki")
        Me.Cmb_Kiki.Name = "Cmb_Kiki"
        '
        'Rdb_Protocol2
        '
        resources.ApplyResources(Me.Rdb_Protocol2, "Rdb_Protocol2")
        Me.Rdb_Protocol2.Name = "Rdb_Protocol2"
        Me.Rdb_Protocol2.UseVisualStyleBackColor = True
        '
        'Rdb_Protocol1
        '
        Me.Rdb_Protocol1.Checked = True
        resources.ApplyResources(Me.Rdb_Protocol1, "Rdb_Protocol1")
        Me.Rdb_Protocol1.Name = "Rdb_Protocol1"
        Me.Rdb_Protocol1.TabStop = True
        Me.Rdb_Protocol1.UseVisualStyleBackColor = True
        '
        'Lbl_mod
        '
        Me.Lbl_mod.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Lbl_mod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_mod, "Lbl_mod")
        Me.Lbl_mod.Name = "Lbl_mod"
        '
        'LblDataNo3_1
        '
        resources.ApplyResources(Me.LblDataNo3_1, "LblDataNo3_1")
        Me.LblDataNo3_1.Name = "LblDataNo3_1"
        '
        'SubDisp_Set
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblDataNo3_1)
        Me.Controls.Add(Me.Lbl_mod)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Cmb_SubNo)
        Me.Controls.Add(Me.Cmb_No)
        Me.Controls.Add(Me.LblDataNo45)
        Me.Controls.Add(Me.TxtDataNo6)
        Me.Controls.Add(Me.LblDataNo6)
        Me.Controls.Add(Me.LblDataNo1)
        Me.Controls.Add(Me.TxtDataNo5)
        Me.Controls.Add(Me.LblDataNo2)
        Me.Controls.Add(Me.TxtDataNo2)
        Me.Controls.Add(Me.LblDataNo5)
        Me.Controls.Add(Me.LblDataNo3)
        Me.Controls.Add(Me.TxtDataNo3)
        Me.Controls.Add(Me.LblDataNo4)
        Me.Controls.Add(Me.CmbDataNo1)
        Me.Controls.Add(Me.LblSet)
        Me.Controls.Add(Me.TxtSet2)
        Me.Controls.Add(Me.CkbCont)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnSet)
        Me.Controls.Add(Me.Cmb_Dataitem)
        Me.Controls.Add(Me.TxtDataNo4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "SubDisp_Set"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnSet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbDataNo1 As System.Windows.Forms.ComboBox
    Friend WithEvents TxtDataNo6 As System.Windows.Forms.TextBox
    Friend WithEvents LblDataNo6 As System.Windows.Forms.Label
    Friend WithEvents LblDataNo1 As System.Windows.Forms.Label
    Friend WithEvents TxtDataNo5 As System.Windows.Forms.TextBox
    Friend WithEvents LblDataNo2 As System.Windows.Forms.Label
    Friend WithEvents TxtDataNo2 As System.Windows.Forms.TextBox
    Friend WithEvents LblDataNo5 As System.Windows.Forms.Label
    Friend WithEvents LblDataNo3 As System.Windows.Forms.Label
    Friend WithEvents TxtDataNo3 As System.Windows.Forms.TextBox
    Friend WithEvents LblDataNo4 As System.Windows.Forms.Label
    Friend WithEvents LblDataNo45 As System.Windows.Forms.Label
    Friend WithEvents CkbCont As System.Windows.Forms.CheckBox
    Friend WithEvents TxtSet2 As System.Windows.Forms.TextBox
    Friend WithEvents LblSet As System.Windows.Forms.Label
    Friend WithEvents Cmb_Dataitem As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_No As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_SubNo As System.Windows.Forms.ComboBox
    Friend WithEvents TxtDataNo4 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Rdb_Protocol1 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdb_Protocol2 As System.Windows.Forms.RadioButton
    Friend WithEvents Cmb_Kiki As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_mod As System.Windows.Forms.Label
    Friend WithEvents LblDataNo3_1 As System.Windows.Forms.Label
End Class
