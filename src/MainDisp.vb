' Designer-generated part of a Windows Forms window: the constructor builds its controls through
' InitializeComponent, and Dispose releases the component container those controls register with.
' The fields hold the controls, a tab page manager and a cancel flag.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, since every field here is
    ''' Nothing until then.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when called from the finalizer, where managed objects must not be
        ' touched; components stays Nothing if no container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases so the base form always releases its own window resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles clauses attach automatically whenever these
    ''' fields are assigned.
    ''' </summary>
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents BtnCancel1 As System.Windows.Forms.Button
    Friend WithEvents RbtComm5 As System.Windows.Forms.RadioButton
    Friend WithEvents Menu_FileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu_FileLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents WaitBar As System.Windows.Forms.ProgressBar
    Friend WithEvents RbtPara4 As System.Windows.Forms.RadioButton
    Friend WithEvents Lbl_Port01 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Port02 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider2 As System.Windows.Forms.HelpProvider
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Forms Timer raises Tick on the UI thread, so its handlers can update controls directly.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Rdb_2 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdb_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Chk_PLC As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_Sheet As System.Windows.Forms.Label
    Friend WithEvents Lbl_Sheet2 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

    'タブコントロール用
    Private _tabPageManager As TabPageManager
    'キャンセルボタンクリック（中断チェックフラグ)
    Dim Cancelflg As Boolean

End Class
