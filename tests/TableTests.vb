Imports R = GARVINOR.My.Resources.Resources

<Collection("UI")>
Public Class TableTests
    Public Sub New()
        ' xUnit builds a new instance for every test, so this reset runs before each one: it
        ' empties Messages, restores Answer to OK, drops OnDialog and clears the default MainDisp
        ' so Ui.Main shows a fresh window.
        Ui.Reset()
    End Sub

    ''' <summary>New table, the given system (1 by default), system numbers 1000/100: page 4 opens, empty for system 1.</summary>
    Private Function Page4(Optional ByVal system As Integer = 1) As GARVINOR.MainDisp
        ' Ui.Main hands back the program's default MainDisp instance, so every helper below works
        ' on that same window.
        Dim form = Ui.Main()
        ' All steps go in one Run, so they execute in this order on the UI thread; each
        ' PerformClick finishes its handler before the next line.
        Ui.Run(Sub()
                   Ui.ToSystemNumbers(form, system)
                   ' The row numbers the tests expect start at 100, the value given here as the
                   ' second number.
                   form.TxtSysNo1.Text = "1000"
                   form.TxtSysNo2.Text = "100"
                   ' With "0" the table opens with no rows for system 1; other systems can still
                   ' open with rows, since the system 4 paste test selects rows 1 and 2 without
                   ' adding any.
                   form.TextBox1.Text = "0"
                   form.Btn_Next.PerformClick()
               End Sub)
        Return form
    End Function

    ''' <summary>Opens SubDisp_Set through a menu item and lets fill work in it, posted so that its
    ''' message boxes get answered. The dialog is the same instance each time, so the harness is
    ''' given time to see it close.</summary>
    Private Sub Dialog(ByVal item As ToolStripMenuItem, ByVal fill As Action(Of GARVINOR.SubDisp_Set))
        ' Watch calls OnDialog from a timer tick when a modal form appears; posting fill with
        ' BeginInvoke lets that tick return first, so later ticks can answer any message box that
        ' fill raises.
        Ui.OnDialog = Sub(d) d.BeginInvoke(New MethodInvoker(Sub() fill(CType(d, GARVINOR.SubDisp_Set))))
        ' Run waits until the click handler returns, which for a modal dialog is after fill's
        ' button closes it; a fill that leaves the dialog open keeps this call waiting.
        Ui.Run(Sub() item.PerformClick())
        ' Watch drops a form from its seen list only on a tick after it is hidden (the timer ticks
        ' every 50 ms); without this pause, the next call could reopen the same instance while it
        ' is still in the list, and Watch would skip it.
        Ui.Pump(100)
    End Sub

    ''' <summary>Adds a Talvilio row with data address "00" &amp; channel, and the given count if any.</summary>
    Private Sub AddRow(ByVal form As GARVINOR.MainDisp, ByVal channel As String, Optional ByVal count As String = Nothing)
        Dialog(form.ToolStripMenuItem1, Sub(d)
                                            ' Index 0 is the entry whose defaults
                                            ' AddOfTheFirstRowOffersTheTalvilioDefaults checks.
                                            d.Cmb_Kiki.SelectedIndex = 0
                                            ' For channel "12" this gives "0012", which shows as
                                            ' the row's fifth cell.
                                            d.TxtDataNo2.Text = "00" & channel
                                            d.TxtDataNo3.Text = channel
                                            ' When no count is given, the dialog keeps the count
                                            ' it offers, which the rows below show comes from the
                                            ' row above.
                                            If count IsNot Nothing Then d.TxtDataNo6.Text = count
                                            d.BtnSet.PerformClick()
                                        End Sub)
    End Sub

    ''' <summary>
    ''' Each row becomes its cell values joined with "|", and a Nothing value joins as an empty
    ''' string. System 2 rows carry a seventh, count cell, so an empty system 2 row reads
    ''' "101||||||".
    ''' </summary>
    Private Function Rows(ByVal form As GARVINOR.MainDisp) As String()
        Dim all As String() = Nothing
        ' The grid belongs to the UI thread, so it is read inside Run; the closure's variable is
        ' filled before Invoke returns.
        Ui.Run(Sub() all = form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(
                   Function(row) String.Join("|", row.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToArray())
        Return all
    End Function

    ''' <summary>
    ''' Touches the grid directly, so callers must already be on the UI thread inside Ui.Run.
    ''' </summary>
    Private Sub SelectRow(ByVal form As GARVINOR.MainDisp, ByVal index As Integer, Optional ByVal count As Integer = 1)
        form.DataGridView1.ClearSelection()
        ' The menu actions act on the current row (ChangeRewritesTheCurrentRow relies on this), so
        ' it is set after the selection is cleared and before the range is marked.
        form.DataGridView1.CurrentCell = form.DataGridView1.Rows(index).Cells(0)
        ' Marks rows index to index+count-1; for example, index 1 and count 3 select rows 1, 2 and
        ' 3.
        For i = index To index + count - 1
            form.DataGridView1.Rows(i).Selected = True
        Next
    End Sub

    ''' <summary>Copies count rows from row source on (menu 5) and pastes them from row target on (menu 6).</summary>
    Private Sub CopyPaste(ByVal form As GARVINOR.MainDisp, ByVal source As Integer, ByVal target As Integer, Optional ByVal count As Integer = 1)
        Ui.Run(Sub()
                   SelectRow(form, source, count)
                   form.ToolStripMenuItem5.PerformClick()
                   ' The target gets the same number of selected rows as the source, so a block
                   ' pastes over a range of the same size.
                   SelectRow(form, target, count)
                   form.ToolStripMenuItem6.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub AddAppendsTheRowTheDialogFillsFromTheRowAbove()
        Dim form = Page4()
        AddRow(form, "12")
        ' A bare Set shows what the dialog offers from the row above: the same device, data
        ' address and channel, with the address rising from 100 to 101.
        Dialog(form.ToolStripMenuItem1, Sub(d) d.BtnSet.PerformClick())
        Assert.Equal({"100|RW|00|00|0012|12", "101|RW|00|00|0012|12"}, Rows(form))
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub AddOfTheFirstRowOffersTheTalvilioDefaults()
        ' The values are read while the dialog is open, inside fill, and are checked only after
        ' Dialog returns.
        Dim shown As Object() = Nothing
        Dim form = Page4()
        Dialog(form.ToolStripMenuItem1, Sub(d)
                                            shown = {d.Cmb_Kiki.SelectedIndex, d.Cmb_Dataitem.Visible, d.TxtDataNo3.Text}
                                            ' Cancel closes the dialog without adding a row.
                                            d.BtnCancel.PerformClick()
                                        End Sub)
        Assert.Equal({0, False, "0"}, shown)
    End Sub

    <Fact>
    Public Sub AddTakesTheDataAddressOfADeviceItem()
        Dim items As Object() = Nothing
        Dim shown As Boolean
        Dim form = Page4()
        Dialog(form.ToolStripMenuItem1, Sub(d)
                                            d.Cmb_Kiki.SelectedItem = "01_Unit"
                                            items = d.Cmb_Dataitem.Items.Cast(Of Object)().ToArray()
                                            shown = d.Cmb_Dataitem.Visible
                                            ' The first item pick after the start only arms the copy (OldData_flg).
                                            d.Cmb_Dataitem.SelectedIndex = 0
                                            ' Index 2 is "0003,Setting", so the row gets 0003 as
                                            ' its data address and MDataItem_No(0) holds the index
                                            ' 2.
                                            d.Cmb_Dataitem.SelectedIndex = 2
                                            d.TxtDataNo3.Text = "5"
                                            d.BtnSet.PerformClick()
                                        End Sub)
        Assert.Equal({"0001,Status", "0002,Value", "0003,Setting", "0004,Alarm"}, items)
        Assert.True(shown)
        Assert.Equal({"100|RW|00|00|0003|5"}, Rows(form))
        Assert.Equal(2, GARVINOR.Hedar.MDataItem_No(0))
    End Sub

    <Fact>
    Public Sub AddRefusesChannelOne()
        Dim channel As String = Nothing
        Dim form = Page4()
        Dialog(form.ToolStripMenuItem1, Sub(d)
                                            d.Cmb_Kiki.SelectedIndex = 0
                                            d.TxtDataNo3.Text = "1"
                                            d.BtnSet.PerformClick()
                                            ' Read after Set returns, which is once Watch has
                                            ' answered the refusal's message box with the default
                                            ' OK.
                                            channel = d.TxtDataNo3.Text
                                            ' The refused Set leaves the dialog open, and Dialog's
                                            ' Run waits for it to close, so Cancel is needed here.
                                            d.BtnCancel.PerformClick()
                                        End Sub)
        Assert.Equal({R.msg081}, Ui.Messages)
        Assert.Equal("", channel)
        Assert.Empty(Rows(form))
    End Sub

    <Fact>
    Public Sub ChangeRewritesTheCurrentRow()
        Dim shown As String = Nothing
        Dim form = Page4()
        AddRow(form, "12")
        AddRow(form, "13")
        Ui.Run(Sub() SelectRow(form, 0))
        Dialog(form.ToolStripMenuItem2, Sub(d)
                                            ' Opening the change dialog on row 0 offers that row's
                                            ' channel "12"; only the channel is rewritten, and row
                                            ' 1 is untouched.
                                            shown = d.TxtDataNo3.Text
                                            d.TxtDataNo3.Text = "20"
                                            d.BtnSet.PerformClick()
                                        End Sub)
        Assert.Equal("12", shown)
        Assert.Equal({"100|RW|00|00|0012|20", "101|RW|00|00|0013|13"}, Rows(form))
    End Sub

    ''' <summary>Changes the repeat count of row index (menu 2).</summary>
    Private Sub ChangeCount(ByVal form As GARVINOR.MainDisp, ByVal index As Integer, ByVal count As String)
        Ui.Run(Sub() SelectRow(form, index))
        Dialog(form.ToolStripMenuItem2, Sub(d)
                                            d.TxtDataNo6.Text = count
                                            d.BtnSet.PerformClick()
                                        End Sub)
    End Sub

    <Fact>
    Public Sub ChangeGrowingTheOnlyRowAddsTheBlocksRows()
        Dim form = Page4(2)
        AddRow(form, "12")
        ChangeCount(form, 0, "3")
        ' The count 3 lands in the seventh cell and two empty rows, 101 and 102, are added;
        ' Max_Count then reads 2, one less than the three rows, as in the cut and insert tests
        ' below.
        Assert.Equal({"100|RW|00|00|0012|12|3", "101||||||", "102||||||"}, Rows(form))
        Assert.Equal(2, GARVINOR.Hedar.Max_Count)
    End Sub

    <Fact>
    Public Sub ChangingABlockCountMovesTheRowsAfterIt()
        Dim form = Page4(2)
        AddRow(form, "12")
        ' A count of 2 adds one empty row after it at 102, so the row for 14 starts at 103.
        AddRow(form, "12", "2")
        AddRow(form, "14", "1")
        ChangeCount(form, 1, "3")
        ' Growing row 1's block to 3 inserts one more empty row, which pushes the row for 14 to
        ' index 4 (address 104). Its column values in the Hedar arrays move along with it.
        Assert.Equal({"100|RW|00|00|0012|12|1", "101|RW|00|00|0012|12|3", "102||||||", "103||||||", "104|RW|00|00|0014|14|1"}, Rows(form))
        Assert.Equal({"RW", "0014", "1"}, {GARVINOR.Hedar.SetClm1Para(4), GARVINOR.Hedar.SetClm2Para(4), GARVINOR.Hedar.SetClm6Para(4)})
        Assert.Equal("103", GARVINOR.Hedar.PLC_Addres_Old)
        ' Shrinking it again moves the row after it back up.
        ChangeCount(form, 1, "1")
        Assert.Equal({"100|RW|00|00|0012|12|1", "101|RW|00|00|0012|12|1", "102|RW|00|00|0014|14|1"}, Rows(form))
        Assert.Equal({"RW", "0014", "1"}, {GARVINOR.Hedar.SetClm1Para(2), GARVINOR.Hedar.SetClm2Para(2), GARVINOR.Hedar.SetClm6Para(2)})
    End Sub

    <Fact>
    Public Sub EditingAUnitNoCellThrowsNothing()
        Dim form = Page4()
        AddRow(form, "12")
        Ui.Run(Sub()
                   form.DataGridView1.CurrentCell = form.DataGridView1.Rows(0).Cells(2)
                   ' Run rethrows anything the edit raises, so the test fails if starting an edit
                   ' in column 2 throws.
                   Assert.True(form.DataGridView1.BeginEdit(True))
               End Sub)
    End Sub

    ''' <summary>A table of two PLC rows cuts a block of three short; the auto-address table then
    ''' built, on entering page 4 by its tab or by Next, locks only the block's own rows.</summary>
    <Fact>
    Public Sub AutoAddressTableAfterABlockCutShortLocksOnlyTheBlock()
        Dim locked As Boolean() = Nothing
        Dim form = Page4(2)
        ' A count of 3 on system 2 builds one filled row followed by two empty rows in its block.
        Dialog(form.ToolStripMenuItem1, Sub(d)
                                            d.Cmb_Kiki.SelectedIndex = 0
                                            d.TxtDataNo3.Text = "12"
                                            d.TxtDataNo6.Text = "3"
                                            d.BtnSet.PerformClick()
                                        End Sub)
        Dim tab As Action = Sub()
                                form.TabControl1.SelectedIndex = 3
                                ' TabControl has no PerformClick, so its protected OnClick is
                                ' called by reflection to raise Click, as a user's click on the
                                ' tab would.
                                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.TabControl1, {EventArgs.Empty})
                            End Sub
        ' Both ways into page 4 are tried. Each pass starts from where the last one left the form
        ' and walks back through the same steps.
        For Each enter As Action In {tab, AddressOf form.Btn_Next.PerformClick}
            Ui.Run(Sub()
                       form.Btn_Back.PerformClick()
                       ' A PLC pass with TextBox1 set to "2" builds the two-row table; clearing
                       ' Chk_PLC afterwards makes the next entry build the auto-address table.
                       form.Chk_PLC.Checked = True
                       form.TextBox1.Text = "2"
                       form.Btn_Next.PerformClick()
                       form.Btn_Back.PerformClick()
                       form.Chk_PLC.Checked = False
                       enter()
                       ' Only column 1's ReadOnly flag is read: the filled row stays editable and
                       ' both rows of its block are locked.
                       locked = form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).ReadOnly).ToArray()
                   End Sub)
            Assert.Equal({False, True, True}, locked)
        Next
    End Sub

    <Fact>
    Public Sub InsertAddsARowAndRenumbersTheAddresses()
        Dim form = Page4()
        AddRow(form, "12")
        AddRow(form, "13")
        ' Watch presses the message box button whose result or text matches Yes, which confirms
        ' the insert; msg025 is that confirmation.
        Ui.Answer = DialogResult.Yes
        Ui.Run(Sub()
                   SelectRow(form, 1)
                   form.ToolStripMenuItem3.PerformClick()
               End Sub)
        ' The new row carries only RW, and the rows from it downwards are renumbered, so the old
        ' row 1 moves to 102.
        Assert.Equal({"100|RW|00|00|0012|12", "101|RW||||", "102|RW|00|00|0013|13"}, Rows(form))
        Assert.Equal({R.msg025}, Ui.Messages)
    End Sub

    <Fact>
    Public Sub InsertOfABlockOnSystem2KeepsTheRowAfterIt()
        Dim form = Page4(2)
        AddRow(form, "12", "2")
        AddRow(form, "14", "1")
        Ui.Answer = DialogResult.Yes
        Ui.Run(Sub()
                   SelectRow(form, 0)
                   form.ToolStripMenuItem3.PerformClick()
               End Sub)
        ' Inserting on the block's first row adds two rows that carry 0012, so the row for 14
        ' moves from index 2 to index 4 and Max_Count becomes 4.
        Assert.Equal({"0012", "0012", "0012", "0012", "0014"}, GARVINOR.Hedar.SetClm2Para.Take(5))
        Assert.Equal(4, GARVINOR.Hedar.Max_Count)
    End Sub

    <Fact>
    Public Sub CutRemovesTheSelectedRow()
        Dim form = Page4()
        AddRow(form, "12")
        AddRow(form, "13")
        AddRow(form, "14")
        Ui.Answer = DialogResult.Yes
        Ui.Run(Sub()
                   SelectRow(form, 1)
                   form.ToolStripMenuItem4.PerformClick()
               End Sub)
        ' Cut keeps the remaining rows' addresses, so 102 follows 100 with no renumbering.
        Assert.Equal({"100|RW|00|00|0012|12", "102|RW|00|00|0014|14"}, Rows(form))
        Assert.Equal(1, GARVINOR.Hedar.Max_Count)
    End Sub

    <Fact>
    Public Sub CutOfRowsOnSystem2TakesTheLastRowsBlockAndKeepsTheRest()
        Dim form = Page4(2)
        AddRow(form, "12")
        ' Rows added after this one copy its count 2 from the row above, so the rows for 14 and 15
        ' each get an empty row too.
        AddRow(form, "13", "2")
        AddRow(form, "14")
        AddRow(form, "15")
        Ui.Answer = DialogResult.Yes
        Ui.Run(Sub()
                   ' Rows 1 to 3 cover the block of 13 and the head of 14's block; the cut also
                   ' takes 14's empty row. This leaves 100, the block of 15 at 105, and its empty
                   ' row at 106.
                   SelectRow(form, 1, 3)
                   form.ToolStripMenuItem4.PerformClick()
               End Sub)
        Assert.Equal({"100|RW|00|00|0012|12|1", "105|RW|00|00|0015|15|2", "106||||||"}, Rows(form))
        ' The empty row carries its block's data address, 0015, in SetClm2Para.
        Assert.Equal({"0012", "0015", "0015"}, GARVINOR.Hedar.SetClm2Para.Take(3))
        Assert.Equal(2, GARVINOR.Hedar.Max_Count)
    End Sub

    <Fact>
    Public Sub CopyAndPasteARow()
        Dim form = Page4()
        AddRow(form, "12")
        AddRow(form, "13")
        AddRow(form, "14")
        CopyPaste(form, 1, 2)
        Assert.Empty(Ui.Messages)
        ' The paste overwrites row 2, address cell included, so two rows read 101 and the table
        ' still has three rows.
        Assert.Equal({"100|RW|00|00|0012|12", "101|RW|00|00|0013|13", "101|RW|00|00|0013|13"}, Rows(form))
    End Sub

    <Fact>
    Public Sub PasteOnSystem4ShowsTheStoredChannel()
        Dim form = Page4(4)
        CopyPaste(form, 1, 2)
        Assert.Equal("4", GARVINOR.Hedar.SetClm3Para(2))
        ' The channel stored in SetClm3Para is the one the grid shows in its sixth cell.
        Assert.Equal("4", Rows(form)(2).Split("|"c)(5))
    End Sub

    <Fact>
    Public Sub PasteOfABlockLocksItsOwnRowsOnSystem2()
        Dim locked As Boolean() = Nothing
        Dim form = Page4(2)
        AddRow(form, "12")
        ' A bare Set with count 2 turns the next row into a block with one empty row after it; the
        ' row for 14 added next gets the same count from the row above.
        Dialog(form.ToolStripMenuItem1, Sub(d)
                                            d.TxtDataNo6.Text = "2"
                                            d.BtnSet.PerformClick()
                                        End Sub)
        AddRow(form, "14")
        CopyPaste(form, 1, 3, 2)
        Ui.Run(Sub() locked = form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).ReadOnly).ToArray())
        ' The pasted block at rows 3 and 4 keeps its head editable and its second row locked, like
        ' its source at rows 1 and 2.
        Assert.Equal({False, False, True, False, True}, locked)
    End Sub

    <Fact>
    Public Sub ABlankRowPastedIntoTheFirstRowBecomesRWAndPastesOnOnSystem2()
        Dim form = Page4(2)
        AddRow(form, "12")
        Dialog(form.ToolStripMenuItem1, Sub(d)
                                            d.CmbDataNo1.SelectedItem = "--"
                                            d.BtnSet.PerformClick()
                                        End Sub)
        ' The row set to "--" is pasted into the first row, which then shows RW.
        CopyPaste(form, 1, 0)
        ' The pasted blank row has no group size left.
        CopyPaste(form, 0, 1)
        Assert.Equal({"RW", "RW"}, Rows(form).Select(Function(r) r.Split("|"c)(1)))
    End Sub

    <Fact>
    Public Sub PasteOfABlankGroupBelowAnRORowMakesAllItsRowsROOnSystem2()
        Dim form = Page4(2)
        ' Row 0 is RO; the "--" row with count 2 below it forms a group at rows 1 and 2, which is
        ' then pasted onto itself.
        Dialog(form.ToolStripMenuItem1, Sub(d)
                                            d.CmbDataNo1.SelectedItem = "RO"
                                            d.Cmb_Kiki.SelectedIndex = 0
                                            d.TxtDataNo2.Text = "0012"
                                            d.TxtDataNo3.Text = "12"
                                            d.BtnSet.PerformClick()
                                        End Sub)
        Dialog(form.ToolStripMenuItem1, Sub(d)
                                            d.CmbDataNo1.SelectedItem = "--"
                                            d.TxtDataNo6.Text = "2"
                                            d.BtnSet.PerformClick()
                                        End Sub)
        CopyPaste(form, 1, 1, 2)
        ' The first three entries, the RO row's and the two pasted rows', all read 1.
        Assert.Equal({1, 1, 1}, GARVINOR.Hedar.MRORW_No.Take(3))
    End Sub

    <Fact>
    Public Sub PasteAfterAModeSwitchTakesTheClearedRowWithItsNumbers()
        Dim form = Page4(4)
        Ui.Run(Sub() SelectRow(form, 0))
        Dialog(form.ToolStripMenuItem2, Sub(d)
                                            d.Cmb_Kiki.SelectedItem = "01_Unit"
                                            ' As in AddTakesTheDataAddressOfADeviceItem, the first
                                            ' pick only arms the copy, so item 2 is picked second.
                                            d.Cmb_Dataitem.SelectedIndex = 0
                                            d.Cmb_Dataitem.SelectedIndex = 2
                                            d.BtnSet.PerformClick()
                                        End Sub)
        Ui.Run(Sub()
                   SelectRow(form, 1)
                   form.ToolStripMenuItem5.PerformClick()
                   ' Three Backs undo the three Nexts of Page4 and return to the page with the
                   ' RbtPara buttons; the three Nexts below walk back to page 4.
                   form.Btn_Back.PerformClick()
                   form.Btn_Back.PerformClick()
                   form.Btn_Back.PerformClick()
                   ' Leaving the new-table mode clears the table into the paste buffers.
                   form.RbtPara4.Checked = True
                   form.Btn_Next.PerformClick()
                   form.Btn_Next.PerformClick()
                   form.Btn_Next.PerformClick()
                   SelectRow(form, 0)
                   form.ToolStripMenuItem6.PerformClick()
               End Sub)
        ' Row 1 was the one copied, yet the paste brings row 0's data address 0003 and its numbers
        ' from the change.
        Assert.Equal("0003", Rows(form)(0).Split("|"c)(4))
        Assert.Equal({1, 2}, {GARVINOR.Hedar.MType_No(0), GARVINOR.Hedar.MDataItem_No(0)})
    End Sub
End Class
