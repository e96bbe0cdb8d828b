' Routes the focus, keyboard, mouse and text events of TextBox2 to TextBox18 and of ComboBox0,
' ComboBox7, ComboBox10, ComboBox13 and ComboBox16 into one shared set of TextBox_ and ComboBox_
' routines. Each handler first stores its control's number in the shared field texti and only then
' calls the routine, because the routines receive no sender and depend on texti to know which
' control is active. KeyPress handlers turn the character into a Short code and suppress the
' keystroke when the code comes back as zero, and KeyDown handlers pass the key name as a string.
' Validating handlers read texterr after the shared check, then cancel the focus change and select
' the text on failure. The combo numbers reuse text box numbers 7, 10, 13 and 16, so only which
' routine family is called tells a combo from a text box with the same texti.
Partial Public Class InvoiceEntryForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts the typed character to a numeric code, lets the shared key routine inspect it, and
    ''' drops the character from TextBox2 if the code comes back as zero.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' Must come before the call: the shared routine has no sender argument, so without this it
        ' would act on whichever control last set texti.
        texti = 2
        ' Asc gives the character's code in the current code page, and CShort narrows it. For
        ' example, typing A gives 65 and Backspace gives 8.
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        ' Only the value keyAscii holds after this call is examined, so the shared routine can
        ' change the keystroke's fate by changing that value.
        TextBox_KeyPress(keyAscii)
        ' Setting e.Handled stops the TextBox from inserting the character. A code of 65 leaves
        ' Handled False and the A appears, while a code changed to 0 leaves the text unchanged.
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Runs the shared field check for TextBox2 and, on failure, keeps focus in the box with its
    ''' whole text selected so the user can type over the bad value.
    ''' </summary>
    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        texti = 2
        ' texterr is passed to the check and then read on the next line, so the cancel decision
        ' uses whatever value texterr holds once the call returns.
        TextBox_Validating(texterr)
        If texterr Then
            ' Cancelling Validating keeps focus in this text box and stops the Validated event, so
            ' the user cannot move on until the check passes.
            e.Cancel = True
            ' Highlights from position 0 through the full length. For text "12a" this is Select(0,
            ' 3), and typing then replaces all three characters at once.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Focus events can arrive in a different order depending on whether focus moves by keyboard or
    ''' by mouse, so this handler sets texti itself rather than relying on an earlier handler.
    ''' </summary>
    Private Sub TextBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        texti = 2
        ' Runs for every loss of focus, including after a failed Validating when focus is pulled
        ' back, so the shared routine may run while the value is still in error.
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' TextChanged also fires when code assigns Text. If a shared routine writes into another box,
    ''' that box's handler runs at once and overwrites texti, so the caller's texti no longer points
    ''' at its own control afterwards.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        texti = 2
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' The first event routed for TextBox3. From here on each text box forwards double-click, focus
    ''' gain, key-down, key-press, validation, focus loss and text change, always in this order.
    ''' </summary>
    Private Sub TextBox3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.DoubleClick
        texti = 3
        ' The shared double-click routine works only from texti, so 3 here means it acts on the
        ' control stored at textbox(3).
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' GotFocus makes TextBox3 the active control for later shared calls. texti stays 3 until
    ''' another handler replaces it.
    ''' </summary>
    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        texti = 3
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Passes the key's name instead of its number. KeyCode holds no modifier flags, so Shift+Tab
    ''' and Tab both give "Tab" and the routine cannot tell them apart from this string.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        texti = 3
        ' For example, the down arrow gives "Down" and F2 gives "F2". These keys raise no
        ' KeyPress, so the shared routine sees them only through this handler.
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Same conversion as TextBox2 with texti set to 3. Pressing Enter gives KeyChar 13, so
    ''' keyAscii is 13 unless the shared routine zeroes it.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        texti = 3
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        ' Zero is the only suppress signal: a routine that returns any other code, even a
        ' different character, still lets the original character through.
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox3 uses the same shared texterr field as every other box, so its value
    ''' after the call reflects this check only if the call assigns it.
    ''' </summary>
    Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox3.Validating
        texti = 3
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            ' textbox(texti) is used here instead of TextBox3 directly, so the selection lands on
            ' whatever control the textbox collection holds at index 3.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox3. If Validating cancelled, focus does not leave the box.
    ''' </summary>
    Private Sub TextBox3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.LostFocus
        texti = 3
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Also fires for each keystroke that changes the text, after KeyPress has decided whether to
    ''' keep the character.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        texti = 3
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Forwards double-clicks on TextBox4. The shared routine runs with texti = 4.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.DoubleClick
        texti = 4
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' The focus-gain routine for TextBox4 runs with texti = 4 for as long as no other handler
    ''' replaces that value.
    ''' </summary>
    Private Sub TextBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.GotFocus
        texti = 4
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' KeyDown is raised before KeyPress for the same keystroke. Both handlers set texti to 4, so
    ''' the shared key-down and key-press routines see the same control.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        texti = 4
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' A digit typed here, for example 4, reaches the shared routine as code 52.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        texti = 4
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' A failed check for TextBox4 keeps the caret in this box and highlights its content.
    ''' </summary>
    Private Sub TextBox4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox4.Validating
        texti = 4
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            ' Selection is applied after e.Cancel is set. Both run before the handler returns, so
            ' their order does not change what the user sees.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox4 with texti = 4.
    ''' </summary>
    Private Sub TextBox4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.LostFocus
        texti = 4
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' If a shared routine writes into TextBox4 while handling another box, this handler sets texti
    ''' to 4 before that routine continues.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        texti = 4
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Forwards double-clicks on TextBox5 with texti = 5.
    ''' </summary>
    Private Sub TextBox5_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.DoubleClick
        texti = 5
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox5.
    ''' </summary>
    Private Sub TextBox5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.GotFocus
        texti = 5
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' The Delete key has no character, so pressing it here reaches only the shared key-down
    ''' routine as "Delete".
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        texti = 5
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Space is delivered as code 32. Like any other code except zero, it is typed into TextBox5.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        texti = 5
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox5. Because e.Cancel keeps focus here, other controls are not validated
    ''' until this one passes.
    ''' </summary>
    Private Sub TextBox5_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox5.Validating
        texti = 5
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            ' On failure, highlights the entry held at textbox(5) from its first character.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox5.
    ''' </summary>
    Private Sub TextBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus
        texti = 5
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards every change to TextBox5's text, whether typed or assigned from code.
    ''' </summary>
    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        texti = 5
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Forwards double-clicks on TextBox6 with texti = 6.
    ''' </summary>
    Private Sub TextBox6_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.DoubleClick
        texti = 6
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox6.
    ''' </summary>
    Private Sub TextBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus
        texti = 6
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox6. For example, Page Down gives "Next".
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        texti = 6
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Typing 6 gives code 54. Pasting with the mouse raises no KeyPress, so such text reaches only
    ''' the text-change routine.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        texti = 6
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox6 follows the same cancel-and-select pattern as the other boxes.
    ''' </summary>
    Private Sub TextBox6_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox6.Validating
        texti = 6
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            ' For text "6.5" this highlights three characters with Select(0, 3).
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox6.
    ''' </summary>
    Private Sub TextBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus
        texti = 6
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox6.
    ''' </summary>
    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        texti = 6
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' TextBox7 shares the number 7 with ComboBox7. Only calling TextBox_DoubleClick rather than a
    ''' ComboBox_ routine marks this event as coming from the text box.
    ''' </summary>
    Private Sub TextBox7_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.DoubleClick
        texti = 7
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' After this runs texti is 7. A later ComboBox7 event also leaves texti at 7, so the value
    ''' alone does not show which of the two was last active.
    ''' </summary>
    Private Sub TextBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.GotFocus
        texti = 7
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox7.
    ''' </summary>
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        texti = 7
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Escape gives KeyChar 27, so the shared routine receives code 27 for TextBox7.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        texti = 7
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox7. The highlight below uses textbox(7), which is a text box
    ''' collection, not ComboBox7.
    ''' </summary>
    Private Sub TextBox7_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox7.Validating
        texti = 7
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox7.
    ''' </summary>
    Private Sub TextBox7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.LostFocus
        texti = 7
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox7.
    ''' </summary>
    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
        texti = 7
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Forwards double-clicks on TextBox8 with texti = 8.
    ''' </summary>
    Private Sub TextBox8_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.DoubleClick
        texti = 8
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox8.
    ''' </summary>
    Private Sub TextBox8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.GotFocus
        texti = 8
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox8.
    ''' </summary>
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        texti = 8
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Ctrl+C is delivered as control character 3. The shared routine receives 3 and may zero it to
    ''' block the copy shortcut's character.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        texti = 8
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox8 with the same shared texterr flag.
    ''' </summary>
    Private Sub TextBox8_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox8.Validating
        texti = 8
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox8.
    ''' </summary>
    Private Sub TextBox8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.LostFocus
        texti = 8
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox8.
    ''' </summary>
    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged
        texti = 8
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Forwards double-clicks on TextBox9 with texti = 9.
    ''' </summary>
    Private Sub TextBox9_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.DoubleClick
        texti = 9
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox9.
    ''' </summary>
    Private Sub TextBox9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.GotFocus
        texti = 9
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox9.
    ''' </summary>
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        texti = 9
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for TextBox9 works the same way, with texti = 9.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        texti = 9
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox9.
    ''' </summary>
    Private Sub TextBox9_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox9.Validating
        texti = 9
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            ' When TextBox9 is empty, Length is 0, so Select(0, 0) only places the caret at the
            ' start with nothing highlighted.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Text boxes forward LostFocus while the combo boxes below forward Leave, so the two groups
    ''' receive focus loss from different events.
    ''' </summary>
    Private Sub TextBox9_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.LostFocus
        texti = 9
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox9.
    ''' </summary>
    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged
        texti = 9
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' TextBox10 shares the number 10 with ComboBox10.
    ''' </summary>
    Private Sub TextBox10_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.DoubleClick
        texti = 10
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox10.
    ''' </summary>
    Private Sub TextBox10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.GotFocus
        texti = 10
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox10.
    ''' </summary>
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        texti = 10
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for TextBox10 with texti = 10.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        texti = 10
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox10. Nothing in the combo handlers sets e.Cancel, so of the two
    ''' controls numbered 10 only the text box can hold focus on failure.
    ''' </summary>
    Private Sub TextBox10_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox10.Validating
        texti = 10
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox10.
    ''' </summary>
    Private Sub TextBox10_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.LostFocus
        texti = 10
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox10.
    ''' </summary>
    Private Sub TextBox10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged
        texti = 10
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Forwards double-clicks on TextBox11 with texti = 11.
    ''' </summary>
    Private Sub TextBox11_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.DoubleClick
        texti = 11
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox11.
    ''' </summary>
    Private Sub TextBox11_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.GotFocus
        texti = 11
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox11. Home and End, for example, arrive as "Home" and "End".
    ''' </summary>
    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        texti = 11
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for TextBox11.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        texti = 11
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox11.
    ''' </summary>
    Private Sub TextBox11_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox11.Validating
        texti = 11
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox11.
    ''' </summary>
    Private Sub TextBox11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.LostFocus
        texti = 11
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox11.
    ''' </summary>
    Private Sub TextBox11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged
        texti = 11
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Forwards double-clicks on TextBox12 with texti = 12.
    ''' </summary>
    Private Sub TextBox12_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.DoubleClick
        texti = 12
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox12.
    ''' </summary>
    Private Sub TextBox12_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.GotFocus
        texti = 12
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox12.
    ''' </summary>
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        texti = 12
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for TextBox12.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        texti = 12
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox12.
    ''' </summary>
    Private Sub TextBox12_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox12.Validating
        texti = 12
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox12.
    ''' </summary>
    Private Sub TextBox12_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.LostFocus
        texti = 12
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox12.
    ''' </summary>
    Private Sub TextBox12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged
        texti = 12
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' TextBox13 shares the number 13 with ComboBox13.
    ''' </summary>
    Private Sub TextBox13_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.DoubleClick
        texti = 13
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox13.
    ''' </summary>
    Private Sub TextBox13_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.GotFocus
        texti = 13
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox13.
    ''' </summary>
    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        texti = 13
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for TextBox13.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        texti = 13
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox13.
    ''' </summary>
    Private Sub TextBox13_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox13.Validating
        texti = 13
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox13.
    ''' </summary>
    Private Sub TextBox13_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.LostFocus
        texti = 13
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox13.
    ''' </summary>
    Private Sub TextBox13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox13.TextChanged
        texti = 13
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Forwards double-clicks on TextBox14 with texti = 14.
    ''' </summary>
    Private Sub TextBox14_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.DoubleClick
        texti = 14
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox14.
    ''' </summary>
    Private Sub TextBox14_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.GotFocus
        texti = 14
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox14.
    ''' </summary>
    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        texti = 14
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for TextBox14.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        texti = 14
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox14.
    ''' </summary>
    Private Sub TextBox14_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox14.Validating
        texti = 14
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox14.
    ''' </summary>
    Private Sub TextBox14_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.LostFocus
        texti = 14
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox14.
    ''' </summary>
    Private Sub TextBox14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged
        texti = 14
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Forwards double-clicks on TextBox15 with texti = 15.
    ''' </summary>
    Private Sub TextBox15_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.DoubleClick
        texti = 15
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox15.
    ''' </summary>
    Private Sub TextBox15_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.GotFocus
        texti = 15
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox15.
    ''' </summary>
    Private Sub TextBox15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox15.KeyDown
        texti = 15
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for TextBox15.
    ''' </summary>
    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        texti = 15
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox15.
    ''' </summary>
    Private Sub TextBox15_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox15.Validating
        texti = 15
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox15.
    ''' </summary>
    Private Sub TextBox15_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.LostFocus
        texti = 15
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox15.
    ''' </summary>
    Private Sub TextBox15_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox15.TextChanged
        texti = 15
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Bound to TextBox16 by its Handles clause. TextBox16 shares the number 16 with ComboBox16.
    ''' </summary>
    Private Sub TExtBox16_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.DoubleClick
        texti = 16
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox16.
    ''' </summary>
    Private Sub TextBox16_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.GotFocus
        texti = 16
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox16.
    ''' </summary>
    Private Sub TextBox16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox16.KeyDown
        texti = 16
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for TextBox16.
    ''' </summary>
    Private Sub TextBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox16.KeyPress
        texti = 16
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox16.
    ''' </summary>
    Private Sub TextBox16_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox16.Validating
        texti = 16
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox16.
    ''' </summary>
    Private Sub TextBox16_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.LostFocus
        texti = 16
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox16.
    ''' </summary>
    Private Sub TextBox16_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox16.TextChanged
        texti = 16
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Forwards double-clicks on TextBox17 with texti = 17.
    ''' </summary>
    Private Sub TextBox17_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.DoubleClick
        texti = 17
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox17.
    ''' </summary>
    Private Sub TextBox17_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.GotFocus
        texti = 17
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox17.
    ''' </summary>
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        texti = 17
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for TextBox17.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        texti = 17
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox17.
    ''' </summary>
    Private Sub TextBox17_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox17.Validating
        texti = 17
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox17.
    ''' </summary>
    Private Sub TextBox17_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.LostFocus
        texti = 17
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox17.
    ''' </summary>
    Private Sub TextBox17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged
        texti = 17
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' TextBox18 has the highest number routed here, so texti stays between 0 and 18 for every
    ''' event in this class.
    ''' </summary>
    Private Sub TextBox18_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.DoubleClick
        texti = 18
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for TextBox18.
    ''' </summary>
    Private Sub TextBox18_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.GotFocus
        texti = 18
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for TextBox18.
    ''' </summary>
    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        texti = 18
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for TextBox18.
    ''' </summary>
    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        texti = 18
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Validation for TextBox18.
    ''' </summary>
    Private Sub TextBox18_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox18.Validating
        texti = 18
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Forwards focus loss for TextBox18.
    ''' </summary>
    Private Sub TextBox18_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.LostFocus
        texti = 18
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' Forwards text changes for TextBox18.
    ''' </summary>
    Private Sub TextBox18_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox18.TextChanged
        texti = 18
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' ComboBox0 is the only control numbered 0. It forwards list opening, focus gain, key-down,
    ''' key-press, leave, selection change and text change, in that order.
    ''' </summary>
    Private Sub ComboBox0_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
        texti = 0
        ' Raised as the list is about to open, so the shared routine runs while texti is 0 and
        ' before the user picks an item.
        ComboBox_DropDown()
    End Sub

    Private Sub ComboBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
        texti = 0
        ' Combo boxes use the ComboBox_ routines, so a shared text box routine never runs for
        ' texti = 0.
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
        texti = 0
        ' Passes the key name for ComboBox0. For example, the down arrow gives "Down", and by
        ' default that key also moves through the list.
        ComboBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub ComboBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress
        texti = 0
        ' Same character-to-code conversion as the text boxes. A zero result stops the character
        ' from entering the combo's edit area.
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub ComboBox0_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave
        texti = 0
        ' Leave fires on every focus change away from ComboBox0. No handler here cancels it, so
        ' focus always moves on.
        ComboBox_Leave()
    End Sub

    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
        texti = 0
        ' Also fires when code sets SelectedIndex, so a shared routine that changes another
        ' combo's selection will reset texti to that combo's number.
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBox0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged
        texti = 0
        ' Choosing a list item can change the displayed text too, so both this routine and the
        ' selection routine may run for a single pick.
        ComboBox_TextChanged()
    End Sub

    ''' <summary>
    ''' ComboBox7 shares texti = 7 with TextBox7. The ComboBox_ routines must treat 7 as this combo,
    ''' not the text box.
    ''' </summary>
    Private Sub ComboBox7_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.DropDown
        texti = 7
        ComboBox_DropDown()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for ComboBox7.
    ''' </summary>
    Private Sub ComboBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.GotFocus
        texti = 7
        ComboBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for ComboBox7.
    ''' </summary>
    Private Sub ComboBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox7.KeyDown
        texti = 7
        ComboBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for ComboBox7. A zero code suppresses the character as with ComboBox0.
    ''' </summary>
    Private Sub ComboBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox7.KeyPress
        texti = 7
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Forwards leaving ComboBox7.
    ''' </summary>
    Private Sub ComboBox7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.Leave
        texti = 7
        ComboBox_Leave()
    End Sub

    ''' <summary>
    ''' Forwards selection changes for ComboBox7.
    ''' </summary>
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        texti = 7
        ComboBox_SelectedIndexChanged()
    End Sub

    ''' <summary>
    ''' Forwards text changes for ComboBox7.
    ''' </summary>
    Private Sub ComboBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.TextChanged
        texti = 7
        ComboBox_TextChanged()
    End Sub

    ''' <summary>
    ''' ComboBox10 shares texti = 10 with TextBox10.
    ''' </summary>
    Private Sub ComboBox10_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox10.DropDown
        texti = 10
        ComboBox_DropDown()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for ComboBox10.
    ''' </summary>
    Private Sub ComboBox10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox10.GotFocus
        texti = 10
        ComboBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for ComboBox10.
    ''' </summary>
    Private Sub ComboBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox10.KeyDown
        texti = 10
        ComboBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for ComboBox10.
    ''' </summary>
    Private Sub ComboBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox10.KeyPress
        texti = 10
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Forwards leaving ComboBox10.
    ''' </summary>
    Private Sub ComboBox10_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox10.Leave
        texti = 10
        ComboBox_Leave()
    End Sub

    ''' <summary>
    ''' Forwards selection changes for ComboBox10.
    ''' </summary>
    Private Sub ComboBox10_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox10.SelectedIndexChanged
        texti = 10
        ComboBox_SelectedIndexChanged()
    End Sub

    ''' <summary>
    ''' Forwards text changes for ComboBox10.
    ''' </summary>
    Private Sub ComboBox10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox10.TextChanged
        texti = 10
        ComboBox_TextChanged()
    End Sub

    ''' <summary>
    ''' ComboBox13 shares texti = 13 with TextBox13.
    ''' </summary>
    Private Sub ComboBox13_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox13.DropDown
        texti = 13
        ComboBox_DropDown()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for ComboBox13.
    ''' </summary>
    Private Sub ComboBox13_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox13.GotFocus
        texti = 13
        ComboBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for ComboBox13.
    ''' </summary>
    Private Sub ComboBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox13.KeyDown
        texti = 13
        ComboBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for ComboBox13.
    ''' </summary>
    Private Sub ComboBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox13.KeyPress
        texti = 13
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Forwards leaving ComboBox13.
    ''' </summary>
    Private Sub ComboBox13_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox13.Leave
        texti = 13
        ComboBox_Leave()
    End Sub

    ''' <summary>
    ''' Forwards selection changes for ComboBox13.
    ''' </summary>
    Private Sub ComboBox13_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox13.SelectedIndexChanged
        texti = 13
        ComboBox_SelectedIndexChanged()
    End Sub

    ''' <summary>
    ''' Forwards text changes for ComboBox13.
    ''' </summary>
    Private Sub ComboBox13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox13.TextChanged
        texti = 13
        ComboBox_TextChanged()
    End Sub

    ''' <summary>
    ''' ComboBox16 shares texti = 16 with TextBox16.
    ''' </summary>
    Private Sub ComboBox16_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox16.DropDown
        texti = 16
        ComboBox_DropDown()
    End Sub

    ''' <summary>
    ''' Forwards focus gain for ComboBox16.
    ''' </summary>
    Private Sub ComboBox16_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox16.GotFocus
        texti = 16
        ComboBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Forwards the key name for ComboBox16.
    ''' </summary>
    Private Sub ComboBox16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox16.KeyDown
        texti = 16
        ComboBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' Key-press routing for ComboBox16.
    ''' </summary>
    Private Sub ComboBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox16.KeyPress
        texti = 16
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Forwards leaving ComboBox16.
    ''' </summary>
    Private Sub ComboBox16_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox16.Leave
        texti = 16
        ComboBox_Leave()
    End Sub

    ''' <summary>
    ''' Forwards selection changes for ComboBox16. If code changes the selection while another
    ''' control is being handled, texti is left at 16 afterwards.
    ''' </summary>
    Private Sub ComboBox16_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox16.SelectedIndexChanged
        texti = 16
        ComboBox_SelectedIndexChanged()
    End Sub

    ''' <summary>
    ''' The last routed event. Like the other combo text changes, it runs with texti set to the
    ''' combo's own number, here 16.
    ''' </summary>
    Private Sub ComboBox16_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox16.TextChanged
        texti = 16
        ComboBox_TextChanged()
    End Sub

End Class
