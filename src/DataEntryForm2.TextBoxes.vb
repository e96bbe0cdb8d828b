Option Strict Off
Option Explicit On
Partial Public Class DataEntryForm2
	Inherits System.Windows.Forms.Form
	
	#Region "Event handler"

    ''' <summary>
    ''' Every handler sets texti itself instead of relying on one set when focus arrives. Events
    ''' from two fields interleave, for example one box's LostFocus and the next one's GotFocus, so
    ''' a value set once would point at the wrong field.
    ''' </summary>
    Private Sub textBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
		' Only a result of 0 is acted on below. If the shared routine puts in some other nonzero
		' code, e.KeyChar is not updated, so the box still receives the character actually typed.
		Dim KeyAscii As Short
        ' Under Option Strict Off, the Integer from Asc is narrowed to Short without a cast.
        KeyAscii = Asc(e.KeyChar)

        ' The shared routines take no field argument, so texti is their only way to tell which
        ' input fired. The 1 here must match TextBox1's slot in textbox(), which the Validating
        ' handler selects through.
        texti = 1
        ' A typed "A" gives 65, Backspace gives 8 and Enter gives 13. Editing keys therefore reach
        ' the same shared check as printable characters and can be dropped the same way.
        TextBox_KeyPress(KeyAscii)
        ' A KeyAscii of 0 after the shared handler means the key is dropped. Setting e.Handled
        ' keeps the character out of the box, so the shared code can block a key without touching
        ' the event args.
        If KeyAscii = 0 Then
            ' Handled blocks only this character. KeyDown for the same key has already been
            ' raised, and KeyUp still follows.
            e.Handled = True
        End If
	End Sub
	
    ''' <summary>
    ''' TextBox1 passes on only KeyPress, Validating, LostFocus and TextChanged. The other text
    ''' boxes also pass on DoubleClick, GotFocus and KeyDown.
    ''' </summary>
    Private Sub textBox1_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        ' texterr is a form-level field that every box uses. It is passed to the shared routine
        ' and tested straight after, so nothing that also writes it may run between the call and
        ' the test.
        texti = 1
        TextBox_Validating(texterr)
        ' e.Cancel keeps the focus in this box. Selecting the whole text lets the next keystroke
        ' replace the rejected value. On empty text, the selection is just a caret at position 0.
        If texterr Then
            ' With Cancel set the focus does not move, so the control the user was heading for
            ' gets no Enter or GotFocus, and Validated is not raised for this box.
            e.Cancel = True
            ' This runs after the shared call, so it uses whatever texti holds at that point.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub
	
	''' <summary>
	''' When focus moves by mouse, LostFocus can come before Validating. This shared handler must
	''' not assume the field has already passed its check.
	''' </summary>
	Private Sub textBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        ' TextBox1 has no GotFocus handler, so entering it leaves texti at whatever the previous
        ' field set. Only this handler and the other TextBox1 handlers put it back to 1.
        texti = 1
        TextBox_LostFocus()
	End Sub
	
    ''' <summary>
    ''' This runs on every accepted keystroke and on any assignment to Text from code. Typing "123"
    ''' calls the shared routine three times, each time with texti 1.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        texti = 1
        TextBox_TextChanged()
    End Sub


    ''' <summary>
    ''' TextBox1 has no DoubleClick handler, so a double-click there reaches no shared code. From
    ''' TextBox2 on, each box sends it through TextBox_DoubleClick.
    ''' </summary>
    Private Sub TExtBox2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.DoubleClick
        texti = 2
        TextBox_DoubleClick()
	End Sub
	
    Private Sub textBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        ' If the Validating of the box being left runs after this, it does not trust this 2. It
        ' sets its own number again before it reads textbox(texti).
        texti = 2
        TextBox_GotFocus()
	End Sub
	
    ''' <summary>
    ''' Only the key name is passed on, so modifier state in e is not seen by the shared handler.
    ''' </summary>
    Private Sub textBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        ' Digit keys on the main row come through as "D0" to "D9" and keypad digits as "NumPad0"
        ' to "NumPad9", so the shared routine sees them as different strings.
        Dim KeyCode As String

        texti = 2
        ' Passes the Keys enum name as text, for example "F2" or "Down", not the numeric key code.
        KeyCode = e.KeyCode.ToString
        ' Arrow and function keys raise KeyDown but no KeyPress, so this call is the only way the
        ' shared code learns of them. Keys that also type a character arrive here first, before
        ' TextBox_KeyPress.
        TextBox_KeyDown(KeyCode)
	End Sub
	
    Private Sub textBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        texti = 2
        ' Ctrl+C arrives with KeyAscii 3 and Ctrl+V with 22, so clipboard shortcuts reach the
        ' shared KeyPress check as control codes, not as letters.
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
	End Sub
	
	''' <summary>
	''' Same check as TextBox1: a failed field keeps the focus, with its text selected.
	''' </summary>
	Private Sub textBox2_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        texti = 2
        ' The result lands in the shared texterr field and is tested on the next line, before any
        ' other box's Validating can overwrite it.
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            ' For the text "12x" the call is Select(0, 3), so all three characters are highlighted
            ' and the next key typed replaces them.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
	End Sub
	
	Private Sub textBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        ' LostFocus takes no result back and cannot hold the focus. Any rule that must stop the
        ' user leaving belongs on the shared Validating path.
        texti = 2
        TextBox_LostFocus()
	End Sub
	
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        texti = 2
        TextBox_TextChanged()
	End Sub
	
	''' <summary>
	''' Boxes 2 to 7 each wire the same seven events, with only the number changing. A box added
	''' later needs all seven handlers and its own texti, or the shared routines act on whichever
	''' field set texti last.
	''' </summary>
	Private Sub TExtBox3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.DoubleClick
        texti = 3
        TextBox_DoubleClick()
	End Sub
	
	Private Sub textBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        texti = 3
        TextBox_GotFocus()
	End Sub
	
	''' <summary>
	''' Pressing Shift or Ctrl alone also raises KeyDown, passing "ShiftKey" or "ControlKey". The
	''' shared routine therefore receives modifier presses as separate keys.
	''' </summary>
	Private Sub textBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Dim KeyCode As String

        texti = 3
        KeyCode = e.KeyCode.ToString
        TextBox_KeyDown(KeyCode)
    End Sub

    Private Sub textBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short
        ' Asc goes through the system code page, so a letter outside ASCII gives a code-page
        ' value, not its Unicode value, and that value can differ between systems.
        KeyAscii = Asc(e.KeyChar)
        texti = 3
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
	End Sub
	
	Private Sub textBox3_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox3.Validating
        texti = 3
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            ' Text.Length is read after the shared routine returns. If that routine rewrote the
            ' box, the selection covers the rewritten text.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
	End Sub
	
	Private Sub textBox3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.LostFocus
        texti = 3
        TextBox_LostFocus()
	End Sub
	
	''' <summary>
	''' This also runs when code fills or clears this box while focus is elsewhere. texti then names
	''' box 3 instead of the focused field, until that field's next event sets it again.
	''' </summary>
	Private Sub textBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        texti = 3
        TextBox_TextChanged()
	End Sub
	
	Private Sub TExtBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.DoubleClick
        texti = 4
        TextBox_DoubleClick()
	End Sub
	
	Private Sub textBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.GotFocus
        texti = 4
        TextBox_GotFocus()
	End Sub
	
	Private Sub textBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Dim KeyCode As String
        texti = 4
        KeyCode = e.KeyCode.ToString
        TextBox_KeyDown(KeyCode)
	End Sub
	
    Private Sub textBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        texti = 4
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub textBox4_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox4.Validating
        ' While this box is cancelled, focus cannot move to any control whose CausesValidation is
        ' True. A control with CausesValidation False can still take focus, so its code may run
        ' while this box holds a rejected value.
        texti = 4
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub textBox4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.LostFocus
        texti = 4
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        texti = 4
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox5_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.DoubleClick
        texti = 5
        TextBox_DoubleClick()
    End Sub

    Private Sub textBox5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.GotFocus
        ' Focus set from code, for example by Focus() or Select(), also raises GotFocus. texti
        ' becomes 5 even when the user did not click or tab into the box.
        texti = 5
        TextBox_GotFocus()
    End Sub

    Private Sub textBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Dim KeyCode As String
        texti = 5
        KeyCode = e.KeyCode.ToString
        TextBox_KeyDown(KeyCode)
    End Sub

    Private Sub textBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short
        ' A held-down key repeats, and each repeat raises KeyPress again, so the shared routine
        ' runs once per repeated character.
        KeyAscii = Asc(e.KeyChar)
        texti = 5
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub textBox5_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox5.Validating
        ' Validating is raised only when focus moves to a control whose CausesValidation is True.
        ' Leaving for a control where it is False skips this check and leaves texterr unchanged.
        texti = 5
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub textBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus
        texti = 5
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        texti = 5
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox6_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.DoubleClick
        ' TextBox6 and ComboBox6 both use texti 6. Only the TextBox_ routines are called from
        ' here, so those routines never need to tell the two apart.
        texti = 6
        TextBox_DoubleClick()
    End Sub

    Private Sub textBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus
        texti = 6
        TextBox_GotFocus()
    End Sub

    Private Sub textBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Dim KeyCode As String
        texti = 6
        KeyCode = e.KeyCode.ToString
        TextBox_KeyDown(KeyCode)
    End Sub

    Private Sub textBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        texti = 6
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub textBox6_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox6.Validating
        texti = 6
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub textBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus
        texti = 6
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        texti = 6
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox7_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.DoubleClick
        texti = 7
        TextBox_DoubleClick()
    End Sub

    Private Sub textBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.GotFocus
        texti = 7
        TextBox_GotFocus()
    End Sub

    Private Sub textBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Dim KeyCode As String
        texti = 7
        KeyCode = e.KeyCode.ToString
        TextBox_KeyDown(KeyCode)
    End Sub

    Private Sub textBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        texti = 7
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub textBox7_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox7.Validating
        texti = 7
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            ' 7 is the highest text-box number, so textbox() must have an entry at index 7 for
            ' this Select to reach TextBox7.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub textBox7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.LostFocus
        texti = 7
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
        texti = 7
        TextBox_TextChanged()
    End Sub


#Region "ComboBox0"
    ''' <summary>
    ''' Combo boxes are numbered 0, 1, 2, 3, 6 and 7. They pass on Leave rather than Validating or
    ''' LostFocus, so a combo box never keeps the focus through texterr.
    ''' </summary>
    Private Sub ComboBox0_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
        ' DropDown fires before the list opens, so texti is already this field's number while the
        ' shared code prepares the list.
        texti = 0
		ComboBox_DropDown()
	End Sub
	
	Private Sub comboBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
        ' No text box uses number 0, so ComboBox0 is the only field whose texti value is not
        ' shared with a text box.
        texti = 0
		ComboBox_GotFocus()
	End Sub
	
    ''' <summary>
    ''' On a combo, Down and Up change the selected item. SelectedIndexChanged can therefore follow
    ''' this call for the same key press, after ComboBox_KeyDown has seen the key.
    ''' </summary>
    Private Sub comboBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
        Dim KeyCode As String
        texti = 0
        KeyCode = e.KeyCode.ToString
        ' Same key-name string as for the text boxes, but handled by the combo-box routine.
        Call ComboBox_KeyDown(KeyCode)
    End Sub

    Private Sub comboBox0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress
        Dim KeyAscii As Short
        ' Here texti is set before Asc, unlike the text boxes. Either order works, because Asc
        ' does not read texti.
        texti = 0
        KeyAscii = Asc(e.KeyChar)

        ' This is the combo path. A rule that TextBox_KeyPress applies to a texti value does not
        ' reach here, even for the numbers a text box also uses.
        Call ComboBox_KeyPress(KeyAscii)
        ' As for the text boxes, 0 means the key is dropped. e.Handled stops it changing the combo
        ' text, or starting a search within the list.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Leave fires whether focus moves by keyboard or by mouse. It fires before any Validating on
    ''' this control.
    ''' </summary>
    Private Sub comboBox0_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave
        texti = 0
        ' Leave is raised even when focus moves to a control with CausesValidation False, so
        ' ComboBox_Leave runs on every exit from the field.
        Call ComboBox_Leave()
    End Sub

    ''' <summary>
    ''' SelectedIndexChanged and TextChanged can both fire for one change of selection. Each sets
    ''' texti, so the shared code sees this field either way.
    ''' </summary>
    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
        texti = 0
        ' Setting SelectedIndex from code also raises this, for example -1 when the list is
        ' cleared. texti can then become 0 while another field has the focus.
        ComboBox_SelectedIndexChanged()
    End Sub

    ''' <summary>
    ''' TextChanged also fires when code sets the Text, not only when the user types, so texti is
    ''' set here too.
    ''' </summary>
    Private Sub ComboBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged
        texti = 0
        ComboBox_TextChanged()
    End Sub
#End Region

#Region "ComboBox1"
    ''' <summary>
    ''' The list can be opened with the mouse, with F4 or with Alt+Down. Each way raises DropDown,
    ''' so ComboBox_DropDown runs before the list is shown however it was opened.
    ''' </summary>
    Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
        ' Combos 1, 2, 3, 6 and 7 reuse the numbers of text boxes. Which family of routines is
        ' called, ComboBox_ or TextBox_, is what tells them apart, not texti.
        texti = 1
        ComboBox_DropDown()
    End Sub

    Private Sub comboBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.GotFocus
        texti = 1
        ComboBox_GotFocus()
    End Sub

    Private Sub comboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown
        Dim KeyCode As String
        texti = 1
        KeyCode = e.KeyCode.ToString
        Call ComboBox_KeyDown(KeyCode)
    End Sub

    Private Sub comboBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim KeyAscii As Short
        texti = 1
        KeyAscii = Asc(e.KeyChar)

        Call ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub comboBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Leave
        texti = 1
        Call ComboBox_Leave()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        texti = 1
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.TextChanged
        texti = 1
        ComboBox_TextChanged()
    End Sub
#End Region

#Region "ComboBox2"

    ''' <summary>
    ''' There is no ComboBox4 or ComboBox5, so the texti values 4 and 5 only ever reach the TextBox_
    ''' routines.
    ''' </summary>
    Private Sub ComboBox2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.DropDown
        texti = 2
        ComboBox_DropDown()
	End Sub
	
	Private Sub comboBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.GotFocus
        texti = 2
		ComboBox_GotFocus()
	End Sub
	
    Private Sub comboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown
        Dim KeyCode As String
        texti = 2
        KeyCode = e.KeyCode.ToString
        Call ComboBox_KeyDown(KeyCode)
    End Sub

    Private Sub comboBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox2.KeyPress
        Dim KeyAscii As Short
        texti = 2
        KeyAscii = Asc(e.KeyChar)

        Call ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub comboBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
        texti = 2
        Call ComboBox_Leave()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        texti = 2
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.TextChanged
        texti = 2
        ComboBox_TextChanged()
    End Sub
#End Region

#Region "ComboBox3"
    Private Sub ComboBox3_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.DropDown
        texti = 3
        ComboBox_DropDown()
	End Sub
	
	Private Sub comboBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.GotFocus
        texti = 3
		ComboBox_GotFocus()
	End Sub
	
    Private Sub comboBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox3.KeyDown
        Dim KeyCode As String
        texti = 3
        KeyCode = e.KeyCode.ToString
        Call ComboBox_KeyDown(KeyCode)
    End Sub

    Private Sub comboBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox3.KeyPress
        Dim KeyAscii As Short
        texti = 3
        KeyAscii = Asc(e.KeyChar)

        Call ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub comboBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.Leave
        texti = 3
        Call ComboBox_Leave()
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        texti = 3
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.TextChanged
        texti = 3
        ComboBox_TextChanged()
    End Sub
#End Region

#Region "ComboBox6"
    Private Sub ComboBox6_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.DropDown
        ' The numbering jumps from 3 to 6 here. A combo added as 4 or 5 would need its own seven
        ' handlers, like every combo in this file.
        texti = 6
        ComboBox_DropDown()
	End Sub
	
	Private Sub comboBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.GotFocus
        texti = 6
		ComboBox_GotFocus()
	End Sub
	
    Private Sub comboBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox6.KeyDown
        Dim KeyCode As String
        texti = 6
        KeyCode = e.KeyCode.ToString
        Call ComboBox_KeyDown(KeyCode)
    End Sub

    Private Sub comboBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox6.KeyPress
        Dim KeyAscii As Short
        texti = 6
        KeyAscii = Asc(e.KeyChar)

        Call ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub comboBox6_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.Leave
        texti = 6
        Call ComboBox_Leave()
    End Sub

    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        texti = 6
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.TextChanged
        ' Typing into the edit part raises TextChanged once per character, while
        ' SelectedIndexChanged comes only when the selected item changes. ComboBox_TextChanged can
        ' therefore run many times for a single selection.
        texti = 6
        ComboBox_TextChanged()
    End Sub
#End Region

#Region "ComboBox7"
    Private Sub ComboBox7_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.DropDown
        texti = 7
        ComboBox_DropDown()
	End Sub
	
	Private Sub comboBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.GotFocus
        texti = 7
		ComboBox_GotFocus()
	End Sub
	
    Private Sub comboBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox7.KeyDown
        Dim KeyCode As String
        texti = 7
        ' Same key-name text as the other combos. Enter, Escape and arrows keep their Keys names,
        ' so the shared routine can match on those strings for every combo alike.
        KeyCode = e.KeyCode.ToString
        Call ComboBox_KeyDown(KeyCode)
    End Sub

    Private Sub comboBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox7.KeyPress
        Dim KeyAscii As Short
        texti = 7
        KeyAscii = Asc(e.KeyChar)

        Call ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub comboBox7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.Leave
        texti = 7
        Call ComboBox_Leave()
    End Sub

    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        texti = 7
        ComboBox_SelectedIndexChanged()
    End Sub

    ''' <summary>
    ''' Each of the six combos wires the same seven events: DropDown, GotFocus, KeyDown, KeyPress,
    ''' Leave, SelectedIndexChanged and TextChanged. A change to the wiring of one should be made to
    ''' all of them.
    ''' </summary>
    Private Sub ComboBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.TextChanged
        texti = 7
        ComboBox_TextChanged()
    End Sub
#End Region

#End Region
End Class
