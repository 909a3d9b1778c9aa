' PLACEHOLDER: each piece here is replaced by the [files] work; delete the piece when it is written.
Partial Class MainDisp
    Private Sub FileSave()
    End Sub
End Class
