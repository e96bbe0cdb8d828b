' Stand-in for what Mono's DataGrid lacks: on Windows, Ctrl+Tab in a DataGrid leaves the grid for
' the form's next control; Mono's DataGrid takes it as Tab (the next cell). The invoice screen leaves
' its grid that way ("0" in a product code sends {Up} and ^{Tab}), so here the form moves the focus on
' before the grid sees the key.
Partial Class InvoiceEntryForm

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = (Keys.Control Or Keys.Tab) AndAlso DataGrid1.ContainsFocus Then
            Return SelectNextControl(DataGrid1, True, True, False, True)
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
