' Routes the events of TextBox0 to TextBox18 into shared routines that take no control argument,
' and handles the choice lists that stand in for fields 0, 3 and 4. Each per-box handler first
' stores its field number in the form-wide index texti and then calls the matching TextBox_
' routine, which finds the box only through textbox(texti). The order matters: if the index were
' not set first, the wrong field would be read, changed or validated. During a choice,
' ComboBox_TextChanged raises ChoiceKey. ComboBox_SelectedIndexChanged then sends a Tab to move
' focus off the list. With ChoiceKey set, ComboBox_Leave copies the chosen code back into the
' textbox, looks it up in the matching data table and shows the textbox again. ChoiceKey,
' UpDownkey, textleave, texterr and rowIndex are shared flags and results that carry state between
' these steps.
Imports PointOfSale.Init1

Partial Public Class product
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Does work only when texti is 0, 3 or 4 and ChoiceKey is set. For any other index, or when
    ''' ChoiceKey is off because the list just lost focus, it falls through to clear ChoiceKey and
    ''' the status text. In each case it takes a fixed-width prefix of the selected item as the
    ''' code, trims it and writes it to the textbox. It then scans rows 0 to selmaxrowN of the
    ''' paired table, matching on the trimmed first column, and stops at the first match.
    ''' </summary>
    Private Sub ComboBox_Leave()
        'this procedure is needed to recreate the textbox contents after transfer of data from the choice control

        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_leave-" & CStr(texti) & " | "
        Dim found As Boolean
        ' Reused as the row counter in each case. Its value after the loop has no meaning, because
        ' Exit For leaves it at the matched row.
        Dim i As Integer
        Dim tstring As String
        ' Holds the highest row index to scan, not a row count: the For loop includes it. A table
        ' with 5 rows therefore needs a value of 4.
        Dim maxrow As Integer

        ' texti holds the index written by whichever handler ran last. That value picks the field
        ' whose list is closing.
        Select Case texti
            Case 0 'code
                If ChoiceKey Then 'leaving by deliberate choice, not just losing focus
                    ' SelectedIndex is -1 when nothing in the list is selected, for instance when
                    ' the typed text is not picked from the items.
                    If ComboBox(texti).SelectedIndex = -1 Then
                        ' An empty entry counts as backing out. The textbox gets its place back
                        ' with its text untouched, and the list is hidden.
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                        Else 'remain focused if there is an error, otherwise will go into validating routine
                            ComboBox(texti).Focus()
                        End If
                        ' This early Return skips the reset at the end, so ChoiceKey stays True
                        ' while the list keeps focus for correction.
                        Return
                    Else
                        ' Items.Item returns an Object, so the item is converted to String here.
                        tstring = ComboBox(texti).Items.Item(ComboBox(texti).SelectedIndex)
                        ' Keeps the first 15 characters as the code column of the item. For
                        ' example, "AB100" padded with ten spaces and followed by a description
                        ' gives "AB100" after the Trim below. Each item must be at least 15
                        ' characters long, or Substring throws ArgumentOutOfRangeException.
                        tstring = tstring.Substring(0, 15)
                    End If
                    ' textleave is False while the code is written into the box. If that write
                    ' raises TextChanged, the shared routine sees textleave False. textleave is
                    ' set True only for the explicit call made after a match.
                    textleave = False
                    textbox(texti).Text = Trim(tstring)
                    found = False 'find array row
                    ' selmaxrow1 goes with seldt1 for field 0, in the same way that 3 and 4 pair
                    ' with seldt3 and seldt4 below.
                    maxrow = selmaxrow1
                    For i = 0 To maxrow 'no row heading so start from 0
                        ' Both sides are trimmed, so padding in the table cell or in the list item
                        ' does not block a match. For example, "AB100 " matches "AB100".
                        If Trim(textbox(texti).Text) = Trim(seldt1.Rows(i)(0)) Then
                            found = True
                            ' Only field 0 records the matched row. Cases 3 and 4 leave rowIndex
                            ' at whatever it held before.
                            rowIndex = i
                            Exit For
                        End If
                    Next
                    If found Then 'if not found do nothing,leave it for validation routine
                        ' Runs the shared change logic again, now with textleave True, once the
                        ' code is known to exist in the table.
                        textleave = True
                        TextBox_TextChanged()
                        found = False
                    End If
                    ' The textbox is shown again whether or not a match was found. An unknown code
                    ' is left in it for validation.
                    textbox(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If
            ' Follows the same flow as field 0, but keeps a 10-character prefix and uses seldt3
            ' and selmaxrow3. rowIndex is not updated.
            Case 3 'supp
                If ChoiceKey Then 'leaving by deliberate choice, not just losing focus
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                        Else 'remain focused if there is an error, otherwise will go into validating routine
                            ComboBox(texti).Focus()
                        End If
                        Return
                    Else
                        tstring = ComboBox(texti).Items.Item(ComboBox(texti).SelectedIndex)
                        ' Keeps only the first 10 characters. For example, an item whose first 10
                        ' characters are "S42" followed by seven spaces yields "S42" once trimmed.
                        tstring = tstring.Substring(0, 10)
                    End If
                    textleave = False
                    textbox(texti).Text = Trim(tstring)
                    found = False 'find array row
                    maxrow = selmaxrow3
                    For i = 0 To maxrow 'no row heading so start from 0
                        If Trim(textbox(texti).Text) = Trim(seldt3.Rows(i)(0)) Then
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then 'if not found do nothing,leave it for validation routine
                        textleave = True
                        TextBox_TextChanged()
                        found = False
                    End If
                    textbox(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If
            ' Field 4 differs from fields 0 and 3 in two ways: typed text that matches no item is
            ' not refocused, and a match triggers validation instead of another TextChanged call.
            Case 4 'cat
                If ChoiceKey Then 'leaving by deliberate choice, not just losing focus
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                        Else
                            ' Typed text with no selected item is pushed through
                            ' TextBox_TextChanged with textleave True. The Return then leaves
                            ' ChoiceKey set and the list still visible.
                            textleave = True
                            TextBox_TextChanged()
                        End If
                        Return
                    Else
                        tstring = ComboBox(texti).Items.Item(ComboBox(texti).SelectedIndex)
                        tstring = tstring.Substring(0, 10)
                    End If
                    textleave = False
                    textbox(texti).Text = Trim(tstring)
                    found = False 'find array row
                    maxrow = selmaxrow4
                    For i = 0 To maxrow 'no row heading so start from 0
                        If Trim(textbox(texti).Text) = Trim(seldt4.Rows(i)(0)) Then
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then 'if not found do nothing,leave it for validation routine
                        ' A match calls TextBox_Validating directly, with textleave left False.
                        ' The texterr it produces is not checked here.
                        TextBox_Validating(texterr) 'resave
                        found = False
                    End If
                    textbox(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If
        End Select
        ' Reached only by paths that did not return early. This is the point where a completed
        ' choice clears ChoiceKey and the status message.
        ChoiceKey = False : status.Text = ""

    End Sub

    ''' <summary>
    ''' Turns a confirmed pick in the list into a Tab keystroke, so focus leaves the list the same
    ''' way a user's Tab would. It relies on texti and on flags set elsewhere.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged()
        'this is to set the selected value text into the textbox after a choice event

        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_selectedindexchanged-" & CStr(texti) & " | "
        ' The Tab is sent only when the change came from a choice (ChoiceKey) and not from
        ' arrow-key movement through the items (UpDownkey). This keeps browsing with the arrows
        ' from moving focus.
        If ChoiceKey And Not UpDownkey Then
            SendKeys.Send("{Tab}")
        End If
        ' The flag is cleared on every call, so one UpDownkey setting suppresses only one index
        ' change.
        UpDownkey = False
    End Sub

#Region "Textboxes"

    Private Sub ComboBox_TextChanged()
        'this is to indicate that the choice control may be active and that the TAB key in particular, which would normally
        'mean the next field when pressed, is in fact just restoring the text into the original textbox as a selection
        'has been choiced.
        'action:- switch logic in comboBox_SelectedIndexChanged procedure

        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_textchanged-" & CStr(texti) & " | "
        ' Set on every text change in the list, including those caused by arrow keys. Of the
        ' routines here, only ComboBox_Leave clears it.
        ChoiceKey = True
    End Sub

    ''' <summary>
    ''' Each box has up to seven handlers of this shape. The shared routines take no control
    ''' argument, so setting texti before the call is the only way they can tell which box raised
    ''' the event.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        texti = 0
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' texti is a single shared field. Any handler that runs while a shared routine is working
    ''' replaces it, for example a TextChanged raised by writing another box's Text.
    ''' </summary>
    Private Sub TextBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' Passes the name of the Keys value rather than its number; the Tab key, for example, arrives
    ''' as "Tab".
    ''' </summary>
    Private Sub TextBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        texti = 0
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        texti = 0
        ' Asc turns the typed character into its code. For example, Enter gives 13 and Backspace
        ' gives 8.
        Dim keyAscii As Short = Asc(e.KeyChar)
        ' keyAscii is tested after this call, so a zero left in it by TextBox_KeyPress swallows
        ' the key.
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        ' texterr is a form field passed in and tested afterwards. Its value comes only from
        ' TextBox_Validating; this handler never resets it.
        TextBox_Validating(texterr)
        If texterr = True Then
            ' Cancelling Validating keeps focus in the box. Selecting all of its text lets the
            ' next keystroke overwrite the bad entry, so "12x" becomes Select(0, 3).
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' TextChanged fires for code-driven Text assignments as well as typing, including the one in
    ''' ComboBox_Leave. Both paths reach the same shared routine.
    ''' </summary>
    Private Sub TextBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' The field 1 handlers match field 0's except for the index. When a block is copied for
    ''' another box, every texti value and Handles target in it must be changed together.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        texti = 1
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        texti = 1
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        texti = 1
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        texti = 1
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        texti = 1
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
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

    Private Sub TextBox2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.DoubleClick
        texti = 2
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        texti = 2
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        texti = 2
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        texti = 2
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    ''' <summary>
    ''' Field 2's check works like the others: the outcome depends entirely on texterr as
    ''' TextBox_Validating leaves it. A True left over from an earlier failure would cancel again if
    ''' the routine does not overwrite it.
    ''' </summary>
    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        texti = 2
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

    ''' <summary>
    ''' Index 3 is also one of the three values ComboBox_Leave acts on. It matches a 10-character
    ''' prefix against seldt3.
    ''' </summary>
    Private Sub TextBox3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.DoubleClick
        texti = 3
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        texti = 3
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        texti = 3
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        texti = 3
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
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

    ''' <summary>
    ''' Index 4 is the one field whose list, on a match, runs TextBox_Validating instead of
    ''' TextBox_TextChanged inside ComboBox_Leave.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.DoubleClick
        texti = 4
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.GotFocus
        texti = 4
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        texti = 4
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        texti = 4
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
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
        TextBox_TextChanged()
    End Sub

    Private Sub TextBox5_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.DoubleClick
        texti = 5
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.GotFocus
        texti = 5
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' KeyDown fires before KeyPress for the same key. Keys that produce no character, such as the
    ''' arrows or F-keys, raise only KeyDown, so TextBox_KeyDown is the only routine that sees them.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        texti = 5
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        texti = 5
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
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
        TextBox_TextChanged()
    End Sub

    Private Sub TextBox6_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.DoubleClick
        texti = 6
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus
        texti = 6
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        texti = 6
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        texti = 6
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox6_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox6.Validating
        texti = 6
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Windows Forms raises LostFocus after Validating when focus moves by keyboard, but before
    ''' Leave and Validating when it moves by mouse or a Focus call. TextBox_LostFocus therefore
    ''' cannot assume validation has already run.
    ''' </summary>
    Private Sub TextBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus
        texti = 6
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        texti = 6
        TextBox_TextChanged()
    End Sub

    Private Sub TextBox7_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.DoubleClick
        texti = 7
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.GotFocus
        texti = 7
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        texti = 7
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        texti = 7
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox7_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox7.Validating
        texti = 7
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.LostFocus
        texti = 7
        TextBox_LostFocus()
    End Sub

    ''' <summary>
    ''' TextChanged fires once per edit. Typing "123" calls TextBox_TextChanged three times, each
    ''' time with texti set to 7.
    ''' </summary>
    Private Sub TextBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
        texti = 7
        TextBox_TextChanged()
    End Sub

    Private Sub TextBox8_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.DoubleClick
        texti = 8
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.GotFocus
        texti = 8
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        texti = 8
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' The code is held in a Short, so TextBox_KeyPress can replace it with another value, or with
    ''' 0 to drop the key.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        texti = 8
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox8_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox8.Validating
        texti = 8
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

    Private Sub TextBox9_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.DoubleClick
        texti = 9
        TextBox_DoubleClick()
    End Sub

    ''' <summary>
    ''' Focus reaches the box before any key does, so texti is already 9 when typing in this box
    ''' begins.
    ''' </summary>
    Private Sub TextBox9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.GotFocus
        texti = 9
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        texti = 9
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        texti = 9
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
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
        TextBox_TextChanged()
    End Sub

    Private Sub TextBox10_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.DoubleClick
        texti = 10
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.GotFocus
        texti = 10
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        texti = 10
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        texti = 10
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    ''' <summary>
    ''' Validating is raised only when the control receiving focus has CausesValidation set. Moving
    ''' to a control without it skips this check and its cancel.
    ''' </summary>
    Private Sub TextBox10_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox10.Validating
        texti = 10
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox10_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.LostFocus
        texti = 10
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged
        texti = 10
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' The first click of a double-click may already have set texti through GotFocus. Either way it
    ''' is 11 when TextBox_DoubleClick runs.
    ''' </summary>
    Private Sub TextBox11_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.DoubleClick
        texti = 11
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox11_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.GotFocus
        texti = 11
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        texti = 11
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        texti = 11
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox11_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox11.Validating
        texti = 11
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.LostFocus
        texti = 11
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged
        texti = 11
        TextBox_TextChanged()
    End Sub

    Private Sub TextBox12_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.DoubleClick
        texti = 12
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox12_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.GotFocus
        texti = 12
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' KeyCode carries no modifier flags, so Shift+Tab and Tab both arrive as "Tab".
    ''' </summary>
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        texti = 12
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        texti = 12
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox12_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox12.Validating
        texti = 12
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            ' An empty box gives Select(0, 0), which just places the caret at the start.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox12_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.LostFocus
        texti = 12
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged
        texti = 12
        TextBox_TextChanged()
    End Sub

    Private Sub TextBox13_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.DoubleClick
        texti = 13
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox13_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.GotFocus
        texti = 13
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        texti = 13
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        texti = 13
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox13_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox13.Validating
        texti = 13
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox13_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.LostFocus
        texti = 13
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.TextChanged
        texti = 13
        TextBox_TextChanged()
    End Sub

    Private Sub TextBox14_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.DoubleClick
        texti = 14
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox14_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.GotFocus
        texti = 14
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        texti = 14
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    ''' <summary>
    ''' e.Handled is only ever set to True here, never to False. Any key the shared routine leaves
    ''' nonzero is processed by the box as usual.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        texti = 14
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox14_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox14.Validating
        texti = 14
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox14_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.LostFocus
        texti = 14
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged
        texti = 14
        TextBox_TextChanged()
    End Sub

    Private Sub TextBox15_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.DoubleClick
        texti = 15
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox15_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.GotFocus
        texti = 15
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox15.KeyDown
        texti = 15
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        texti = 15
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox15_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox15.Validating
        texti = 15
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' LostFocus also fires when the user switches to another window, and Validating does not run
    ''' in that case. TextBox_LostFocus can therefore run without a preceding check.
    ''' </summary>
    Private Sub TextBox15_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.LostFocus
        texti = 15
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox15_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.TextChanged
        texti = 15
        TextBox_TextChanged()
    End Sub

    Private Sub TextBox16_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.DoubleClick
        texti = 16
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox16_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.GotFocus
        texti = 16
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox16.KeyDown
        texti = 16
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox16.KeyPress
        texti = 16
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox16_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox16.Validating
        texti = 16
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            ' Selecting the whole entry after a failed check means one typed character replaces
            ' it. For example, "9.9.9" is wiped by a single digit.
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox16_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.LostFocus
        texti = 16
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox16_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.TextChanged
        texti = 16
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Field 17 is the last box with all seven events routed.
    ''' </summary>
    Private Sub TextBox17_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.DoubleClick
        texti = 17
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox17_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.GotFocus
        texti = 17
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        texti = 17
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        texti = 17
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

    Private Sub TextBox17_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox17.Validating
        texti = 17
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox17_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.LostFocus
        texti = 17
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox17_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged
        texti = 17
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Only four events of TextBox18 set texti to 18. No Validating handler is routed for it, so a
    ''' failed check never cancels leaving it, and its text edits never reach TextBox_TextChanged
    ''' through a handler of its own.
    ''' </summary>
    Private Sub TextBox18_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.DoubleClick
        texti = 18
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox18_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.GotFocus
        texti = 18
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        texti = 18
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        texti = 18
        Dim keyAscii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyAscii)
        If keyAscii = 0 Then e.Handled = True 'get rid of ping
    End Sub

#End Region

End Class
