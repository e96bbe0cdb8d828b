Partial Public Class product
    Inherits System.Windows.Forms.Form

#Region " TextBox ************************************************************************ "

#Region "Added code"

#Region "Validating "

    Private Sub TextBox18_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox18.Validating
        ' Must come before the shared call, which reads texti rather than taking the control as an
        ' argument.
        texti = 18
        TextBox_Validating(texterr)
        If texterr Then
            ' Cancelling Validating keeps focus on the field until it passes.
            e.Cancel = True
            ' Selecting the whole text lets the next keystrokes replace the rejected value.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

#End Region

#Region "Lostfocus"

    ''' <summary>
    ''' Focus order depends on how focus moves: by keyboard, LostFocus comes after Validating, but
    ''' by mouse it comes before, so the shared LostFocus routine cannot count on the value having
    ''' been validated yet.
    ''' </summary>
    Private Sub TextBox18_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.LostFocus
        ' Set before the call, as in every handler here, because the shared routine takes no
        ' argument and finds its control only through texti.
        texti = 18
        TextBox_LostFocus()
    End Sub

#End Region

#Region "TextChanged"

    ''' <summary>
    ''' TextChanged is raised both on typing and when code assigns Text, so any assignment the
    ''' shared routine makes to this box comes back here with texti still 18.
    ''' </summary>
    Private Sub TextBox18_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.TextChanged
        texti = 18
        TextBox_TextChanged()
    End Sub

#End Region

#End Region

#End Region

#Region "ComboBox"

#Region "Added code"


#Region "DropDown"

    ''' <summary>
    ''' texti is a single field for both text boxes and combo boxes, so the combo indices 0, 3 and 4
    ''' live in the same index space as 18 above. Each number must match the control in the
    ''' handler's name, or the shared routine acts on the wrong control.
    ''' </summary>
    Private Sub ComboBox0_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
        texti = 0
        ComboBox_DropDown()
    End Sub

    Private Sub ComboBox3_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.DropDown
        texti = 3
        ComboBox_DropDown()
    End Sub

    Private Sub ComboBox4_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.DropDown
        texti = 4
        ComboBox_DropDown()
    End Sub

#End Region

#Region "GotFocus"

    ''' <summary>
    ''' Each combo's GotFocus sets texti again, so texti points at the focused combo even when an
    ''' event from another control changed it in between.
    ''' </summary>
    Private Sub ComboBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
        texti = 0
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.GotFocus
        texti = 3
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.GotFocus
        texti = 4
        ComboBox_GotFocus()
    End Sub

#End Region

#Region "KeyDown"

    ''' <summary>
    ''' KeyCode leaves out modifier flags, so Shift+Down and Down both reach the shared routine as
    ''' "Down".
    ''' </summary>
    Private Sub ComboBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
        texti = 0
        ' The shared routine gets the key name as text, e.g. Keys.F4 gives "F4" and Keys.Down
        ' gives "Down".
        Dim KeyCode As String = e.KeyCode.ToString()
        ComboBox_KeyDown(KeyCode)
    End Sub

    Private Sub ComboBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox3.KeyDown
        texti = 3
        Dim KeyCode As String = e.KeyCode.ToString()
        ComboBox_KeyDown(KeyCode)
    End Sub

    Private Sub ComboBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox4.KeyDown
        texti = 4
        Dim KeyCode As String = e.KeyCode.ToString()
        ComboBox_KeyDown(KeyCode)
    End Sub

#End Region

#Region "KeyPress"

    Private Sub ComboBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress
        texti = 0
        ' Asc returns Integer; narrowing to Short holds for any Char code, which is at most 65535.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' KeyAscii is tested after this call, so any change the routine makes must be visible
        ' through the variable passed here.
        ComboBox_KeyPress(KeyAscii)
        ' A zero KeyAscii after the shared call means the key is swallowed. Handled stops the
        ' combo box from taking the character. A Chr(0) key also gives zero, so it is swallowed as
        ' well.
        If KeyAscii = 0 Then
            ' Handled is only ever set to True here and never cleared, so a nonzero code leaves
            ' the default handling in place.
            e.Handled = True
        End If
    End Sub

    Private Sub ComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox3.KeyPress
        texti = 3
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as ComboBox0_KeyPress, with index 4.
    ''' </summary>
    Private Sub ComboBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox4.KeyPress
        texti = 4
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Leave"

    ''' <summary>
    ''' Leave is raised on every focus exit, whether by keyboard or by mouse, before validation of
    ''' this combo runs.
    ''' </summary>
    Private Sub ComboBox0_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave
        texti = 0
        ComboBox_Leave()
    End Sub

    Private Sub ComboBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.Leave
        texti = 3
        ComboBox_Leave()
    End Sub

    Private Sub ComboBox4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.Leave
        texti = 4
        ComboBox_Leave()
    End Sub

#End Region

#Region "SelectedIndexChanged"

    ''' <summary>
    ''' Picking an item raises this event and also changes the combo's text, so both
    ''' ComboBox_SelectedIndexChanged and ComboBox_TextChanged can run for a single choice. Setting
    ''' SelectedIndex in code raises it as well.
    ''' </summary>
    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
        texti = 0
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        texti = 3
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        texti = 4
        ComboBox_SelectedIndexChanged()
    End Sub

#End Region

#Region "TextChanged"

    ''' <summary>
    ''' Typing in the combo's edit area raises only TextChanged, not SelectedIndexChanged. So this
    ''' is the only path that sees text typed without picking an item.
    ''' </summary>
    Private Sub ComboBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged
        texti = 0
        ComboBox_TextChanged()
    End Sub

    Private Sub ComboBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.TextChanged
        texti = 3
        ComboBox_TextChanged()
    End Sub

    ''' <summary>
    ''' As with the other combos, texti is set just before the shared call, because that routine
    ''' reads the index from the field.
    ''' </summary>
    Private Sub ComboBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.TextChanged
        texti = 4
        ComboBox_TextChanged()
    End Sub

#End Region

#End Region

#End Region

End Class
