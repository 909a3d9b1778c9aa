' PLACEHOLDER: each piece here is replaced by the [table] and [files] work; delete the piece when it is written.
Partial Class SubDisp_Set
    Private Sub Cmb_Kiki_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
End Class
