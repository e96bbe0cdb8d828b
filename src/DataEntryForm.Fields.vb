Option Explicit On 
Partial Public Class DataEntryForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits or abandons the drop-down for field texti. A chosen item's leading code goes into
    ''' the text box and the text box takes the combo's place. An empty combo just swaps back. Typed
    ''' text that matches no item keeps focus in the combo.
    ''' </summary>
    Private Sub ComboBox_Leave()
        ' texts receives the selected item's text, which is then cut to its fixed-width code
        ' prefix before it is written to the text box.
        Dim texts As String, i As Integer
        ' Fields 0 and 1 take a 15-character code; fields 2, 3, 8 and 9 take 10 characters. Any
        ' other index falls through to the reset at the end.
        Select Case texti
            Case 0 To 1
                ' ComboBox_TextChanged sets ChoiceKey whenever the combo's text changes. When it
                ' is False, the combo has not been edited since the last reset. In that case
                ' nothing is copied, the combo stays as it is, and control falls through to the
                ' reset at the end.
                If ChoiceKey Then
                    ' SelectedIndex is -1 when the text matches no list item.
                    If ComboBox(texti).SelectedIndex = -1 Then
                        ' An emptied combo reverts to the text box without touching its text.
                        If ComboBox(texti).Text = "" Then
                            ' Showing the text box and hiding the combo returns field texti to
                            ' text-box editing. The text box keeps whatever text it had before the
                            ' combo was shown.
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                            ' Exiting here skips the reset at the end, so ChoiceKey stays True
                            ' until a later Leave on a combo runs to the end.
                            Exit Sub
                        Else
                            ' Focus stays in the combo. The early exit leaves ChoiceKey set and
                            ' the status text as it was.
                            ComboBox(texti).Focus()
                            ' Calling Focus inside Leave puts the user back in the same combo. Its
                            ' Leave runs again, with the same checks, the next time focus moves
                            ' off it.
                            Exit Sub
                        End If
                    Else
                        ' Items must be at least 15 characters long, or Substring throws
                        ' ArgumentOutOfRangeException. The padding is trimmed, so a prefix of
                        ' "A100" plus 11 spaces is stored as "A100".
                        texts = CStr(ComboBox(texti).Items(ComboBox(texti).SelectedIndex))
                        texts = texts.Substring(0, 15)
                        ' Cleared just before the assignment, so the TextChanged that this
                        ' assignment raises sees a combo write, not a date write.
                        textleave = False : textbox(texti).Text = Trim(texts)
                        ' After the write, the text box takes the combo's place on screen, so the
                        ' next edit of field texti goes through the text box again.
                        textbox(texti).Visible = True
                        ComboBox(texti).Visible = False
                    End If
                End If
            ' Fields 2 and 3 have the same three outcomes as fields 0 and 1: an empty combo swaps
            ' back, unmatched text keeps focus, and a selected item is copied. Only the prefix
            ' width differs.
            Case 2 To 3
                If ChoiceKey Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        ' An emptied combo for field 2 or 3 leaves the text box's text unchanged,
                        ' as it does for fields 0 and 1.
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ' Unmatched typed text in field 2 or 3 keeps focus here, and ChoiceKey
                            ' and the status text stay as they were.
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else
                        ' Items for fields 2 and 3 must be at least 10 characters long. A
                        ' 10-character prefix such as "B7" plus 8 spaces becomes "B7".
                        texts = CStr(ComboBox(texti).Items(ComboBox(texti).SelectedIndex))
                        texts = texts.Substring(0, 10)
                        ' As for fields 0 and 1, textleave is cleared just before the write, so
                        ' the TextChanged that follows sees a combo write.
                        textleave = False : textbox(texti).Text = Trim(texts)
                        textbox(texti).Visible = True
                        ComboBox(texti).Visible = False
                    End If
                End If
            ' Fields 8 and 9 use the same flow with the 10-character prefix. Field indices 4 to 7
            ' match no case, so for them this routine only runs the reset at the end.
            Case 8 To 9
                If ChoiceKey Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        ' An empty combo swaps back to the text box without writing, as in the
                        ' other cases.
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ' Text that matches no item keeps focus in the combo for field 8 or 9
                            ' as well.
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else
                        ' Items for fields 8 and 9 must be at least 10 characters long, as for
                        ' fields 2 and 3.
                        texts = CStr(ComboBox(texti).Items(ComboBox(texti).SelectedIndex))
                        texts = texts.Substring(0, 10)
                        textleave = False : textbox(texti).Text = Trim(texts)
                        textbox(texti).Visible = True
                        ' Hiding the combo after the write leaves only the text box visible for
                        ' this field.
                        ComboBox(texti).Visible = False
                    End If
                End If
        End Select
        ' Reached only when no early exit was taken, so the combo is either committed or was never
        ' edited.
        ChoiceKey = False
        ' The status line is cleared together with ChoiceKey, so a message left in status survives
        ' only an early exit from this routine.
        Me.status.Text = ""
    End Sub

    ''' <summary>
    ''' Runs on every selection change of the combo for field texti. A True UpDownkey holds back the
    ''' Tab for this one change only, because UpDownkey is cleared at the end whatever happens.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged()
        ' "=" binds tighter than "And", so this reads ChoiceKey And (UpDownkey = False). The Tab
        ' moves focus out of the combo, which raises Leave and copies the chosen code back.
        If ChoiceKey And UpDownkey = False Then SendKeys.Send("{Tab}")
        ' Reset on every change, whether or not the Tab was sent.
        UpDownkey = False
    End Sub

    ''' <summary>
    ''' Only the reset at the end of ComboBox_Leave clears ChoiceKey. Once any text change sets it,
    ''' it stays True through later changes until that reset runs.
    ''' </summary>
    Private Sub ComboBox_TextChanged()
        ' A selection also changes the combo's text, so choosing an item sets this as well as
        ' typing does.
        ChoiceKey = True
    End Sub


    ''' <summary>
    ''' Unlike the text box and combo handlers, the picker handlers do not set texti before calling
    ''' shared code.
    ''' </summary>
    Private Sub DateTimePicker4_KeyPress(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker4.KeyPress
        ' Asc gives the character's code in the system code page, so Enter arrives as 13.
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        ' e.Handled is never set here, so the picker still receives the key.
        entertotab(KeyAscii)
    End Sub

    Private Sub DateTimePicker4_TextChanged(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles DateTimePicker4.TextChanged
        ' Field 4 mirrors DateTimePicker4 and is rewritten on every change of the picker.
        Dim netDate As Date
        ' The picker's Value is read as a Date. The text written to field 4 therefore comes from
        ' date1.Formatdate2, not from the picker's displayed Text.
        netDate = DateTimePicker4.Value
        FormatDate(netDate)
        ' Set just before the assignment, so the TextChanged that it raises on field 4 sees a date
        ' write.
        textleave = True
        textbox(4).Text = date1.Formatdate2(netDate)
    End Sub

    Private Sub DateTimePicker5_KeyPress(ByVal sender As Object, _
ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker5.KeyPress
        ' Enter handling is the same as in DateTimePicker4, again without setting texti.
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        entertotab(KeyAscii)
    End Sub

    Private Sub DateTimePicker5_TextChanged(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles DateTimePicker5.TextChanged
        ' Field 5 mirrors DateTimePicker5 in the same way that field 4 mirrors DateTimePicker4.
        Dim netDate As Date
        ' Any change in DateTimePicker5, by keyboard or mouse, rewrites field 5 through
        ' date1.Formatdate2. This replaces any text typed into field 5 before the change.
        netDate = DateTimePicker5.Value
        FormatDate(netDate)
        textleave = True
        ' Writing field 5 raises its TextChanged, which runs TextBox_TextChanged with texti set to
        ' 5 by that handler.
        textbox(5).Text = date1.Formatdate2(netDate)
    End Sub

    ''' <summary>
    ''' Each handler for field 0 sets texti to 0 before calling the shared routine. All other fields
    ''' follow this pattern with their own index. A new field needs both its handlers and its case
    ''' in the shared routines.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        ' texti is a shared field, not a parameter, so it must be set before each shared call. The
        ' shared routine reads it to know which field to act on.
        texti = 0
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        ' GotFocus passes no arguments, so the shared routine finds the field through texti alone.
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        texti = 0
        ' Passes the Keys name, not a code: Enter gives "Return", and the down arrow gives "Down".
        Dim keypress2 As String = e.KeyCode.ToString
        ' Because names are passed, the shared routine compares strings such as "Return" rather
        ' than numeric key codes.
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        texti = 0
        ' Passed to the shared routine, which may set it to 0 to drop the key.
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        ' Marking the event handled stops the text box from inserting the character.
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        ' texti is read again after this call, so TextBox_Validating must leave it pointing at
        ' field 0. It would not if it raised events on another field.
        TextBox_Validating(texterr)
        ' texterr is tested only after the shared routine has run for field 0, so its value comes
        ' from that check.
        If texterr = True Then
            ' Cancelling keeps focus in the field. Selecting all of its text lets the next
            ' keystroke replace the bad entry.
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Runs after Validating when focus moves by keyboard but before it when the mouse moves focus.
    ''' Neither handler should depend on the other having run.
    ''' </summary>
    Private Sub TextBox0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        ' LostFocus cannot cancel anything; only Validating can keep focus in the field.
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        ' TextChanged also fires on programmatic writes, such as those from ComboBox_Leave and the
        ' date pickers. textleave tells the shared routine which kind of write it was.
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        ' Field 1 repeats field 0's wiring and differs only in setting texti to 1.
        texti = 1
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        texti = 1
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        texti = 1
        Dim keypress2 As String = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        texti = 1
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        ' A zero KeyAscii from the shared routine drops the key in field 1, just as in field 0.
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        texti = 1
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            ' Selecting the whole entry in field 1 lets the next keystroke replace a rejected
            ' value.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        texti = 1
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        texti = 1
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.DoubleClick
        ' Field 2 uses the same pattern with texti set to 2. Its combo copies back a 10-character
        ' prefix instead of 15.
        texti = 2
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        texti = 2
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        texti = 2
        Dim keypress2 As String = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        texti = 2
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        texti = 2
        ' The shared Validating result decides whether focus may leave field 2.
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        texti = 2
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        texti = 2
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.DoubleClick
        ' Field 3 has its own combo, ComboBox3, which the 2 To 3 case of ComboBox_Leave handles.
        texti = 3
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        texti = 3
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        texti = 3
        Dim keypress2 As String = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        texti = 3
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox3.Validating
        texti = 3
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.LostFocus
        texti = 3
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        texti = 3
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.DoubleClick
        ' Field 4 is also written by DateTimePicker4_TextChanged, besides user typing.
        texti = 4
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.GotFocus
        texti = 4
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        texti = 4
        Dim keypress2 As String = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        texti = 4
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox4.Validating
        texti = 4
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.LostFocus
        texti = 4
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        texti = 4
        ' When DateTimePicker4 rewrites field 4, this handler runs with textleave already True.
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox5_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.DoubleClick
        ' Field 5 repeats field 4's wiring, with DateTimePicker5 as its date source.
        texti = 5
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.GotFocus
        texti = 5
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        texti = 5
        Dim keypress2 As String = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        texti = 5
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox5_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox5.Validating
        texti = 5
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus
        texti = 5
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        texti = 5
        ' Writes from DateTimePicker5 reach the shared routine through this handler with textleave
        ' True.
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox6_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.DoubleClick
        ' Field 6 uses the same handler set with texti set to 6.
        texti = 6
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus
        texti = 6
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        texti = 6
        Dim keypress2 As String = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        texti = 6
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox6_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox6.Validating
        texti = 6
        TextBox_Validating(texterr)
        ' A failed check on field 6 cancels the focus move, as it does for the other fields.
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus
        texti = 6
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        texti = 6
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox8_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.DoubleClick
        ' Field 8 follows the same pattern as field 0 with texti set to 8. After field 6, the
        ' numbering here continues at 8.
        texti = 8
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.GotFocus
        texti = 8
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        texti = 8
        Dim keypress2 As String = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        texti = 8
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox8_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox8.Validating
        texti = 8
        ' The same texterr check decides whether focus may leave field 8.
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.LostFocus
        texti = 8
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged
        texti = 8
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox9_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.DoubleClick
        ' Field 9 is the last text box wired here. The 8 To 9 case of ComboBox_Leave handles its
        ' combo.
        texti = 9
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.GotFocus
        texti = 9
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        texti = 9
        Dim keypress2 As String = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        texti = 9
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox9_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox9.Validating
        texti = 9
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox9_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.LostFocus
        texti = 9
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged
        texti = 9
        ' texti must be set to 9 here so that the shared TextChanged acts on field 9 and not on
        ' the field that last fired.
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Combo handlers follow the same pattern as the text boxes: set texti, then call the shared
    ''' routine.
    ''' </summary>
    Private Sub ComboBox0_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
        texti = 0
        ' Each combo handler sets texti to the same index as the text box of that field. The text
        ' box and its combo therefore share one field number in every shared routine.
        ComboBox_DropDown()
    End Sub

    Private Sub ComboBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
        texti = 0
        ' The combo's GotFocus uses the same texti, so the shared routine sees field 0 whether the
        ' text box or the combo is active.
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
        texti = 0
        Dim keypress2 As String = e.KeyCode.ToString
        ' As with the text boxes, the key's name, such as "Down", is passed instead of its code.
        ComboBox_KeyDown(keypress2)
    End Sub

    Private Sub ComboBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress
        texti = 0
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(KeyAscii)
        ' As in the text boxes, a zero KeyAscii suppresses the key in the combo.
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Leave, not LostFocus, drives the copy-back. The Tab sent from SelectedIndexChanged arrives
    ''' here.
    ''' </summary>
    Private Sub ComboBox0_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave
        texti = 0
        ' With texti set to 0, ComboBox_Leave takes the 15-character case.
        ComboBox_Leave()
    End Sub

    ''' <summary>
    ''' Fires for keyboard, mouse and programmatic selection alike. Only UpDownkey decides whether
    ''' focus moves on.
    ''' </summary>
    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
        texti = 0
        ' Because texti is set first, both the Tab decision and the Leave that the Tab raises act
        ' on field 0.
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged
        texti = 0
        ' Any text change in ComboBox0, typed or from a selection, sets ChoiceKey through the
        ' shared routine.
        ComboBox_TextChanged()
    End Sub

    Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
        texti = 1
        ComboBox_DropDown()
    End Sub

    Private Sub ComboBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.GotFocus
        texti = 1
        ' Field 1's combo shares field 0's 15-character case in ComboBox_Leave.
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown
        texti = 1
        Dim keypress2 As String = e.KeyCode.ToString
        ComboBox_KeyDown(keypress2)
    End Sub

    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        texti = 1
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub ComboBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Leave
        texti = 1
        ' ComboBox1's Leave copies back through the 0 To 1 case.
        ComboBox_Leave()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        texti = 1
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.TextChanged
        texti = 1
        ComboBox_TextChanged()
    End Sub

    Private Sub ComboBox2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.DropDown
        texti = 2
        ' ComboBox2 and ComboBox3 use the 10-character case when their Leave copies back.
        ComboBox_DropDown()
    End Sub

    Private Sub ComboBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.GotFocus
        texti = 2
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown
        texti = 2
        Dim keypress2 As String = e.KeyCode.ToString
        ComboBox_KeyDown(keypress2)
    End Sub

    Private Sub ComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox2.KeyPress
        texti = 2
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub ComboBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
        texti = 2
        ' With texti set to 2, Leave runs the 2 To 3 case.
        ComboBox_Leave()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        texti = 2
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.TextChanged
        texti = 2
        ComboBox_TextChanged()
    End Sub

    Private Sub ComboBox3_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.DropDown
        texti = 3
        ComboBox_DropDown()
    End Sub

    Private Sub ComboBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.GotFocus
        texti = 3
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox3.KeyDown
        texti = 3
        Dim keypress2 As String = e.KeyCode.ToString
        ComboBox_KeyDown(keypress2)
    End Sub

    Private Sub ComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox3.KeyPress
        texti = 3
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub ComboBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.Leave
        texti = 3
        ' ComboBox3's Leave also falls into the 2 To 3 case.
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
    ''' Combo handlers exist for fields 0 to 3, 8 and 9. These are the same indices that
    ''' ComboBox_Leave handles in its Select Case.
    ''' </summary>
    Private Sub ComboBox8_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox8.DropDown
        texti = 8
        ComboBox_DropDown()
    End Sub

    Private Sub ComboBox8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox8.GotFocus
        texti = 8
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox8.KeyDown
        texti = 8
        Dim keypress2 As String = e.KeyCode.ToString
        ComboBox_KeyDown(keypress2)
    End Sub

    Private Sub ComboBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox8.KeyPress
        texti = 8
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub ComboBox8_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox8.Leave
        texti = 8
        ' ComboBox8's Leave falls into the 8 To 9 case, which uses a 10-character prefix.
        ComboBox_Leave()
    End Sub

    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        texti = 8
        ' The Tab sent for ComboBox8 leads to its Leave with texti still set to 8.
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox8.TextChanged
        texti = 8
        ComboBox_TextChanged()
    End Sub

    Private Sub ComboBox9_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox9.DropDown
        texti = 9
        ComboBox_DropDown()
    End Sub

    Private Sub ComboBox9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox9.GotFocus
        texti = 9
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox9.KeyDown
        texti = 9
        Dim keypress2 As String = e.KeyCode.ToString
        ComboBox_KeyDown(keypress2)
    End Sub

    Private Sub ComboBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox9.KeyPress
        texti = 9
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub ComboBox9_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox9.Leave
        texti = 9
        ' ComboBox9's Leave uses the same 8 To 9 case as ComboBox8.
        ComboBox_Leave()
    End Sub

    Private Sub ComboBox9_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox9.SelectedIndexChanged
        texti = 9
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox9.TextChanged
        texti = 9
        ' Like every combo handler here, this one only sets texti and passes control to the shared
        ' routine.
        ComboBox_TextChanged()
    End Sub

End Class
