''' <summary>
''' Calls public members of MainDisp directly. The two frame-display functions spell out control
''' characters by name, and CustomComparer's order depends on Hedar.ComType at the moment of
''' comparing.
''' </summary>
<Collection("UI")>
Public Class PublicCallsTests
    Public Sub New()
        Ui.Reset()
    End Sub

    <Fact>
    Public Sub FramesAreShownWithControlCharactersNamed()
        Dim form = Ui.Main()
        Dim frame As String = Chr(2) & "R001" & Chr(3) & Chr(13)
        Dim reply As String = Chr(6) & ",1" & Chr(13) & Chr(10)
        Ui.Run(Sub()
                   Assert.Equal("STXR001ETXCR", form.Disp_Wxdata(frame))
                   Assert.Equal("ACK,1CRLF", form.Disp_Rxdata(reply))
                   Assert.Equal("NAKCR", form.Disp_Rxdata(Chr(21) & Chr(13)))
                   ' Disp_Wxdata does not name ACK: the Chr(6) passes through unchanged and only
                   ' the CR is spelled out.
                   Assert.Equal(Chr(6) & "CR", form.Disp_Wxdata(Chr(6) & Chr(13)))
               End Sub)
    End Sub

    <Fact>
    Public Sub CustomComparerOrdersRowsByTheFirstUnequalCell()
        Ui.Run(Sub()
                   Dim grid As New DataGridView()
                   grid.Columns.Add("a", "a")
                   grid.Columns.Add("b", "b")
                   grid.Rows.Add("1", "b")
                   grid.Rows.Add("1", "a")
                   Dim ascending As New GARVINOR.MainDisp.CustomComparer(SortOrder.Ascending)
                   Dim descending As New GARVINOR.MainDisp.CustomComparer(SortOrder.Descending)
                   GARVINOR.Hedar.ComType = 0
                   ' Rows equal in the first cell are ordered by the second: "b" against "a" gives
                   ' a positive result ascending and a negative one descending.
                   Assert.True(ascending.Compare(grid.Rows(0), grid.Rows(1)) > 0)
                   Assert.True(descending.Compare(grid.Rows(0), grid.Rows(1)) < 0)
                   ' Systems 4 and 5 (ComType 3 and 4) order by the first cell alone.
                   GARVINOR.Hedar.ComType = 3
                   Assert.Equal(0, ascending.Compare(grid.Rows(0), grid.Rows(1)))
               End Sub)
    End Sub
End Class
