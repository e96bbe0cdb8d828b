Partial Public Class PurchaseForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' When a choice was flagged, Leave copies the picked supplier code into text box 7 and fills
    ''' Label7a with its description.
    ''' </summary>
    Private Sub ComboBox7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.Leave
        ' Set before the shared call, so texti already names box 7 when it runs.
        texti = 7
        ComboBox_Leave()
    End Sub

    ''' <summary>
    ''' A flagged pick not made with arrow or page keys sends a Tab, which runs Leave.
    ''' </summary>
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        texti = 7
        ComboBox_SelectedIndexChanged()

    End Sub

    ''' <summary>
    ''' Typing here flags a choice for Leave to check.
    ''' </summary>
    Private Sub ComboBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.TextChanged
        texti = 7
        ComboBox_TextChanged()
    End Sub

End Class
