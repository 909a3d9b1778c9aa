' Handles the help and version menus, keeps the user on the current tab while Transmission_flg is
' set, and copies checkbox and radio choices into form-level flags. Timer1_Tick pumps pending
' messages and recovers from runtime errors through an On Error handler. TabPageManager hides or
' shows tab pages by rebuilding the TabControl from a list captured at construction.
' CustomComparer orders DataGridView rows cell by cell in the requested direction.
Option Explicit On

Imports System.Drawing.Printing
Imports System.Globalization
Imports MSCommLib

Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form

    Private Sub Menu_Help2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Help2.Click
        Dim FilePath As String

        ' JE_flg False picks the _J help file and True picks the _E one, both looked up in the
        ' application's own directory.
        If (JE_flg = False) Then
            FilePath = My.Application.Info.DirectoryPath & "\TELRELOR-SIF01M_J.chm"
        Else
            FilePath = My.Application.Info.DirectoryPath & "\TELRELOR-SIF01M_E.chm"
        End If

        ' Pointing HelpProvider2 at the same file makes F1 context help open the file chosen here.
        HelpProvider2.HelpNamespace = FilePath

        Help.ShowHelp(New Control(), FilePath)
    End Sub

    Private Sub Menu_Version_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Version.Click
        Try
            SubDisp_About.ShowDialog()
        Finally
            ' The Finally block disposes the dialog even if ShowDialog throws.
            If SubDisp_About IsNot Nothing Then
                SubDisp_About.Dispose()
            End If
        End Try
    End Sub

    ' --------------------------------/
    '  TABエラー回避
    ' --------------------------------/
  
    Private Sub TabControl1_Selecting(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.TabControlCancelEventArgs) _
        Handles TabControl1.Selecting

        ' Cancelling Selecting keeps the current page, so the tab cannot change while a
        ' transmission is running.
        If (Transmission_flg = True) Then
            'タブの選択が変更されている時にキャンセルする
            e.Cancel = True
        End If

    End Sub

    

    Private Sub Chk_PLC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_PLC.CheckedChanged
        ' StartPara_flg and the visibility of TextBox1 always follow the checkbox state.
        If (Chk_PLC.Checked = True) Then
            StartPara_flg = True
            TextBox1.Visible = True
        Else
            StartPara_flg = False
            TextBox1.Visible = False
        End If
    End Sub

    '*****************************************************************************
    '*
    '* 機能    : タイマーイベント
    '*
    '*****************************************************************************
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim num As Integer

        On Error GoTo ERR_Timer

        ' Neither case does any work, so a tick only runs DoEvents.
        Select Case CommState
            Case C_WAIT
                'ポーリング待機状態

            Case C_CONTINUE
                'ポーリング継続状態
        End Select

        System.Windows.Forms.Application.DoEvents()
        Return

ERR_Timer:
        ' Error 5 leaves the handler at once when End_flg is set. Errors 9 and 75 close file
        ' number num. Every other case then resumes at the statement after the one that failed.
        If (Err.Number = 5) Then
            If (End_flg = True) Then
                Exit Sub
            End If

            End_flg = False
        ElseIf (Err.Number = 9) Then
            FileClose(num)
        ElseIf (Err.Number = 75) Then
            FileClose(num)
        End If

        Resume Next

    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, and the sender decides the value: Rdb_1 sets "0" and
    ''' Rdb_2 sets "1".
    ''' </summary>
    Private Sub Rdb_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdb_2.CheckedChanged, Rdb_1.CheckedChanged
        'ラジオボタン選択設定
        If (sender Is Rdb_1) Then
            'サンプルマスタのSIF01Mと５０SSのModebus割付設定を一緒に記載
            Modbus_flg = "0"
        ElseIf (sender Is Rdb_2) Then
            'サンプルマスタのSIF01Mと５０SSのModebus割付設定ファイルを分けて記載
            Modbus_flg = "1"
        End If
    End Sub

#Region " An Inner Class creates TabPageManager "
    Public Class TabPageManager

        Private _tabPageInfos() As TabPageInfo = Nothing
        Private _tabControl As TabControl = Nothing

        Private Class TabPageInfo

            Public Sub New(ByVal page As TabPage, ByVal v As Boolean)
                TabPage = page
                Visible = v
            End Sub

            Public TabPage As TabPage
            Public Visible As Boolean
        End Class

        ''' <summary>
        ''' Takes a snapshot of every page in its current order and marks each one visible. Pages
        ''' added later are not tracked.
        ''' </summary>
        Public Sub New(ByVal crl As TabControl)

            _tabControl = crl
            ReDim _tabPageInfos(_tabControl.TabPages.Count - 1)

            Dim i As Integer
            For i = 0 To _tabControl.TabPages.Count - 1
                _tabPageInfos(i) = New TabPageInfo(_tabControl.TabPages(i), True)
            Next

        End Sub

        ''' <summary>
        ''' The index refers to the snapshot order, not to the current TabPages index. With pages 0,
        ''' 1 and 2, hiding 1 leaves 0 and 2, and showing 1 again restores 0, 1, 2 because the
        ''' visible pages are re-added in snapshot order.
        ''' </summary>
        Public Sub ChangeTabPageVisible(ByVal index As Integer, ByVal v As Boolean)

            If _tabPageInfos(index).Visible = v Then
                Exit Sub
            End If

            _tabPageInfos(index).Visible = v
            ' Suspending layout keeps the clear and re-add steps from laying out the control after
            ' every page.
            _tabControl.SuspendLayout()
            _tabControl.TabPages.Clear()

            Dim i As Integer
            For i = 0 To _tabPageInfos.Length - 1
                If _tabPageInfos(i).Visible Then
                    _tabControl.TabPages.Add(_tabPageInfos(i).TabPage)
                End If
            Next

            _tabControl.ResumeLayout()

        End Sub

    End Class
#End Region

#Region " An Inner Class implements IComparer for sorting of  DataGridView "
    Public Class CustomComparer
        Implements IComparer

        Private sOrder As Integer
        Private comparer As Collections.Comparer

        Public Sub New(ByVal order As System.Windows.Forms.SortOrder)

            ' Descending gives -1; Ascending and None both give 1.
            Me.sOrder = CInt(IIf(order = SortOrder.Descending, -1, 1))
            Me.comparer = New Collections.Comparer(System.Globalization.CultureInfo.CurrentCulture)

        End Sub

        Public Function Compare( _
                ByVal x As Object, _
                ByVal y As Object _
         ) As Integer Implements IComparer.Compare

            Dim ret As Integer = 0
            Dim i As Integer
            Dim r1 As DataGridViewRow = CType(x, DataGridViewRow)
            Dim r2 As DataGridViewRow = CType(y, DataGridViewRow)

            ' Cells are compared left to right, and the first non-zero result decides the order.
            ' On a tie, SE and Contal stop with 0. Other types go on to the next cell, so rows
            ' (1,"a") and (1,"b") compare on "a" against "b".
            For i = 0 To r1.Cells.Count - 1
                ret = Me.comparer.Compare(r1.Cells(i).Value, r2.Cells(i).Value)

                If ret = 0 Then
                    If ComType = Hedar.TYPE.SE Or ComType = Hedar.TYPE.Contal Then
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next

            ' Multiplying by sOrder flips the sign for descending sorts, so -1 becomes 1.
            Return ret * Me.sOrder

        End Function

    End Class
#End Region

End Class
