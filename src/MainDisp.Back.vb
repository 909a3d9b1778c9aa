' Steps a tabbed form back one page and sets which navigation buttons show on the page reached. On
' the third page it also decides whether Chk_PLC and TextBox1 show, from Hedar's StartPara,
' ComType, ComType_old and StartPara_flg.
Option Strict Off
Option Explicit On
Partial Public Class MainDisp
    Inherits System.Windows.Forms.Form
    Private Sub Btn_Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Back.Click
        ' Back is hidden on page 0, so this index normally stays at 0 or above.
        TabControl1.SelectTab(TabControl1.SelectedIndex - 1)

        ' Reads the index after the move, so going back from page 3 lands in case 2.
        Select Case TabControl1.SelectedIndex
            Case 0
                Btn_Next.Visible = True
                Btn_Back.Visible = False
            Case 1
                Btn_Next.Visible = True
                Btn_Back.Visible = True
            Case 2
                Btn_Next.Visible = True
                Btn_Back.Visible = True

                Select Case Hedar.StartPara
                    ' StartPara 2 or 3 hides both controls whatever ComType is.
                    Case 2, 3
                        Chk_PLC.Visible = False
                        TextBox1.Visible = False
                    Case Else
                        'Ç∑Ç≈Ç…ï\é¶ÉtÉâÉOóßÇ¡ÇƒÇ¢ÇÈÇ»ÇÁêÿÇËë÷Ç¶éûÇÃÇ›èàóùÇçsÇÌÇ»Ç¢
                        If Hedar.ComType <> Hedar.ComType_old Then      'COMêÿë÷Ç…ååîÇ™Ç†ÇÈÇ©
                            ' SE and Contal hide the PLC controls; other types show them.
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    Chk_PLC.Visible = False
                                    TextBox1.Visible = False
                                Case Else
                                    Chk_PLC.Visible = True
                                    TextBox1.Visible = True
                            End Select
                        ElseIf Hedar.StartPara_flg = True Then      'íºê⁄égÇ¡ÇƒÇ¢ÇÈÇ©
                            ' Applies the same rule when ComType is unchanged but StartPara_flg is
                            ' set; otherwise visibility stays as it was.
                            Select Case Hedar.ComType
                                Case Hedar.TYPE.SE, Hedar.TYPE.Contal
                                    Chk_PLC.Visible = False
                                    TextBox1.Visible = False
                                Case Else
                                    Chk_PLC.Visible = True
                                    TextBox1.Visible = True
                            End Select

                        End If

                End Select
            Case 3
                Btn_Next.Visible = True
                Btn_Back.Visible = True

            ' Index 4 or above counts as the last page, so Next is hidden.
            Case Else
                Btn_Next.Visible = False
                Btn_Back.Visible = True
        End Select

    End Sub

End Class
