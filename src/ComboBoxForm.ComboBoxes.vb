Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports MySql.Data.MySqlClient
Partial Public Class ComboBoxForm
    Inherits System.Windows.Forms.Form
#Region "Other"
#End Region
#Region "ComboBox2-7"
    ''' <summary>
    ''' ComboBox2 routes only its leave, selection and text events. Its drop-down, focus and key
    ''' events do not update this number.
    ''' </summary>
    Private Sub ComboBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
        ' The shared routines take no sender, so texti is the only way they learn which box raised
        ' the event; it must be set before the call, or the routine would act on whichever box
        ' last wrote the field.
        texti = 2
        ComboBox_Leave()
    End Sub
    ''' <summary>
    ''' A change of selected item on ComboBox2 goes to the same shared routine as boxes 3, 6 and 7;
    ''' only the stored number differs.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        texti = 2
        ComboBox_SelectedIndexChanged()
    End Sub
    ''' <summary>
    ''' Text and selection events also fire when code changes a box. For example, setting
    ''' ComboBox6.Text while the user is in ComboBox3 leaves this number at 6 afterwards.
    ''' </summary>
    Private Sub ComboBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.TextChanged
        texti = 2
        ComboBox_TextChanged()
    End Sub
    ''' <summary>
    ''' Boxes 3, 6 and 7 each wire all seven events, and their handlers differ only in the number
    ''' they store, so a change to one box's routing should be repeated for the other two.
    ''' </summary>
    Private Sub ComboBox3_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.DropDown
        texti = 3
        ComboBox_DropDown()
    End Sub
    ''' <summary>
    ''' Taking focus stores this box's number, so until another box raises an event, texti names the
    ''' box the user is in.
    ''' </summary>
    Private Sub ComboBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.GotFocus
        texti = 3
        ComboBox_GotFocus()
    End Sub
    Private Sub ComboBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox3.KeyDown
        texti = 3
        ' The key travels as its enum name, so F2 arrives as "F2".
        Dim KeyCode As String = e.KeyCode.ToString
        ' Only the key's name is passed on, and nothing is read back afterwards, so a key can
        ' never be suppressed at the KeyDown stage; suppression is possible only through KeyPress
        ' below.
        ComboBox_KeyDown(KeyCode)
    End Sub
    Private Sub ComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox3.KeyPress
        texti = 3
        ' Option Strict Off lets the Integer character code narrow to Short without a cast.
        Dim KeyAscii As Short = VB.Asc(e.KeyChar)
        ' Typing "a" gives KeyAscii 97; if the shared routine leaves it at 97, Handled stays False
        ' and the character is inserted.
        ComboBox_KeyPress(KeyAscii)
        ' A KeyAscii of 0 after the shared routine means the key is rejected. Handled stops the
        ' combo box from inserting the character.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Leaving stores this box's number, so the shared routine sees the box that is losing focus.
    ''' </summary>
    Private Sub ComboBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.Leave
        texti = 3
        ComboBox_Leave()
    End Sub
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        texti = 3
        ComboBox_SelectedIndexChanged()
    End Sub
    Private Sub ComboBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.TextChanged
        texti = 3
        ComboBox_TextChanged()
    End Sub
    ''' <summary>
    ''' ComboBox6 follows the same pattern as ComboBox3: store 6, then call the shared routine for
    ''' the event.
    ''' </summary>
    Private Sub ComboBox6_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.DropDown
        texti = 6
        ComboBox_DropDown()
    End Sub
    Private Sub ComboBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.GotFocus
        texti = 6
        ComboBox_GotFocus()
    End Sub
    Private Sub ComboBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox6.KeyDown
        texti = 6
        Dim KeyCode As String = e.KeyCode.ToString
        ' As with ComboBox3, the key name goes out with no result coming back.
        ComboBox_KeyDown(KeyCode)
    End Sub
    Private Sub ComboBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox6.KeyPress
        texti = 6
        Dim KeyAscii As Short = VB.Asc(e.KeyChar)
        ComboBox_KeyPress(KeyAscii)
        ' Any nonzero value, changed or not, lets the character through; only 0 blocks it.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub ComboBox6_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.Leave
        texti = 6
        ComboBox_Leave()
    End Sub
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        texti = 6
        ComboBox_SelectedIndexChanged()
    End Sub
    Private Sub ComboBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.TextChanged
        texti = 6
        ComboBox_TextChanged()
    End Sub
    ''' <summary>
    ''' ComboBox7 follows the same pattern, storing 7 before each shared call.
    ''' </summary>
    Private Sub ComboBox7_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.DropDown
        texti = 7
        ComboBox_DropDown()
    End Sub
    Private Sub ComboBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.GotFocus
        texti = 7
        ComboBox_GotFocus()
    End Sub
    Private Sub ComboBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox7.KeyDown
        texti = 7
        Dim KeyCode As String = e.KeyCode.ToString
        ComboBox_KeyDown(KeyCode)
    End Sub
    Private Sub ComboBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox7.KeyPress
        texti = 7
        Dim KeyAscii As Short = VB.Asc(e.KeyChar)
        ' The same reject rule as boxes 3 and 6 applies: the shared routine signals rejection by
        ' returning 0 in KeyAscii.
        ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub ComboBox7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.Leave
        texti = 7
        ComboBox_Leave()
    End Sub
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        texti = 7
        ComboBox_SelectedIndexChanged()
    End Sub
    ''' <summary>
    ''' If code sets ComboBox7.Text, this fires and texti becomes 7, even when the user is working
    ''' in another box.
    ''' </summary>
    Private Sub ComboBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.TextChanged
        texti = 7
        ComboBox_TextChanged()
    End Sub
#End Region
End Class
