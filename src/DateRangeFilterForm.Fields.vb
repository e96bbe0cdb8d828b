' Routes focus, key, validation and text events from eight indexed text boxes, six lookup combo
' boxes and two date pickers into shared routines that act on whichever field the index texti
' names. Every per-control handler first stores its control's number in texti and only then calls
' the shared routine, because those routines read texti to pick the control pair and the query. A
' combo rebuilds its list from one of three query results when it gets focus: one for fields 0–1,
' one for 2–3 and one for 6–7. When the combo is left, a confirmed pick is cut back to its code
' and written into the matching textbox, which is shown while the combo is hidden. The shared
' flags ChoiceKey and UpDownkey decide whether a selection change counts as a choice that should
' tab onward, and the date pickers write their formatted value into text boxes 4 and 5.
Option Strict Off
Option Explicit On
Partial Public Class DateRangeFilterForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Fills the combo for field texti from its group's query result. Each row contributes column
	''' 0, formatted to width 15 for fields 0–1 and 10 for the others; when column 3 is not null, a
	''' space and column 3 formatted to width 40 follow. ComboBox_Leave recovers the code by taking
	''' the first 15 or 10 characters, so these widths and those Substring lengths must stay equal.
	''' </summary>
	Private Sub ComboBox_GotFocus()
		Dim i As Integer
		Dim selread, selread1 As String

		' A texti outside these three cases leaves the combo untouched.
		Select Case texti
			Case 0, 1
				' Loads the first query into seldt1. selmaxrow1 becomes the last row index, so an
				' empty result gives -1, the loop adds nothing and the list stays empty.
				Call opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
				selmaxrow1 = seldt1.Rows.Count - 1
				' Clearing before the loop makes each focus reload from the fresh result rather
				' than append a second copy of every row.
				ComboBox(texti).Items.Clear()
				For i = 0 To selmaxrow1
					selread = FormatString(seldt1.Rows(i)(0), "L15")
					' Rows whose column 3 is null show only the formatted column 0 text.
					If IsDBNull(seldt1.Rows(i)(3)) = False Then
						selread1 = seldt1.Rows(i)(3)
						selread1 = FormatString(selread1, "L40")
						selread = selread & " " & selread1
					End If
					ComboBox(texti).Items.Add(selread)
				Next i
				' Lowered after loading, so the flag only turns True again from a later edit or
				' Enter press during this visit to the combo.
				ChoiceKey = False
			Case 2, 3
				' Same build from the second query, with a 10-character code width.
				Call opensqldbase(selsqlstr2, seldt2, seldbopenrst2)
				selmaxrow2 = seldt2.Rows.Count - 1
				ComboBox(texti).Items.Clear()
				For i = 0 To selmaxrow2
					selread = FormatString(seldt2.Rows(i)(0), "L10")
					If IsDBNull(seldt2.Rows(i)(3)) = False Then
						selread1 = seldt2.Rows(i)(3)
						selread1 = FormatString(selread1, "L40")
						selread = selread & " " & selread1
					End If
					ComboBox(texti).Items.Add(selread)
				Next i
				ChoiceKey = False
			Case 6, 7
				' Same build from the third query for fields 6 and 7, also 10 characters wide.
				Call opensqldbase(selsqlstr3, seldt3, seldbopenrst3)
				selmaxrow3 = seldt3.Rows.Count - 1
				ComboBox(texti).Items.Clear()
				For i = 0 To selmaxrow3
					selread = FormatString(seldt3.Rows(i)(0), "L10")
					If IsDBNull(seldt3.Rows(i)(3)) = False Then
						selread1 = seldt3.Rows(i)(3)
						selread1 = FormatString(selread1, "L40")
						selread = selread & " " & selread1
					End If
					ComboBox(texti).Items.Add(selread)
				Next i
				ChoiceKey = False
		End Select
	End Sub
	''' <summary>
	''' Gets the key name from KeyCode.ToString. Up, Down, Prior (Page Up) and Next (Page Down)
	''' raise UpDownkey, so the selection change they cause only moves the highlight and does not
	''' tab away.
	''' </summary>
	Private Sub ComboBox_KeyDown(ByVal keypress2 As String)
		If keypress2 = "Up" Then
			UpDownkey = True
		End If
		If keypress2 = "Down" Then
			UpDownkey = True
		End If
		If keypress2 = "Prior" Then
			UpDownkey = True
		End If
		If keypress2 = "Next" Then
			UpDownkey = True
		End If
		' Escape abandons the entry by lowering the flag and emptying both text and selection, so
		' a later Leave has nothing to copy into the textbox.
		If keypress2 = "Escape" Then
			ChoiceKey = False
			ComboBox(texti).Text = ""
			ComboBox(texti).SelectedIndex = -1
		End If
	End Sub
	''' <summary>
	''' keyascii is ByRef and handed on to entertotab, so whatever value entertotab leaves in it
	''' reaches the calling handler, which suppresses the key when it is 0. Enter (13) marks the
	''' current text as a deliberate choice before that call.
	''' </summary>
	Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
		If keyascii = 13 Then
			ChoiceKey = True
		End If
		Call entertotab(keyascii)
	End Sub
	''' <summary>
	''' Copies a confirmed pick into the textbox only while ChoiceKey is set. With the flag down the
	''' combo is left as it is, and only the flag and the status text are reset.
	''' </summary>
	Private Sub ComboBox_Leave()
		Dim selread As String
		Select Case texti
			Case 0, 1
				If ChoiceKey = True Then
					' When no list item is selected, an empty combo hands the field back to the
					' textbox, and typed text that matches no item pulls focus back into the
					' combo. Either way Return skips the reset of ChoiceKey and status.Text at the
					' end.
					If ComboBox(texti).SelectedIndex = -1 Then
						If ComboBox(texti).Text = "" Then
							textbox(texti).Visible = True
							ComboBox(texti).Visible = False
						Else
							ComboBox(texti).Focus()
						End If
						Return
					End If
					' Traced example: for an item whose first 15 characters are "AB" followed by
					' 13 spaces, Substring(0, 15) returns those 15 characters and Trim leaves
					' "AB". The description after position 15 is dropped.
					selread = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
					selread = selread.Substring(0, 15)
					' Assigned before the Text write, so the flag already holds False during the
					' TextChanged event that the write raises in the textbox.
					textleave = False
					textbox(texti).Text = Trim(selread)
					textbox(texti).Visible = True
					ComboBox(texti).Visible = False
				End If
			Case 2, 3
				If ChoiceKey = True Then
					If ComboBox(texti).SelectedIndex = -1 Then
						If ComboBox(texti).Text = "" Then
							textbox(texti).Visible = True
							ComboBox(texti).Visible = False
						Else
							ComboBox(texti).Focus()
						End If
						Return
					End If
					' Fields 2–3 cut at 10 characters, matching the width used when their list was
					' built.
					selread = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
					selread = selread.Substring(0, 10)
					textleave = False
					textbox(texti).Text = Trim(selread)
					textbox(texti).Visible = True
					ComboBox(texti).Visible = False
				End If
			Case 6, 7
				If ChoiceKey = True Then
					If ComboBox(texti).SelectedIndex = -1 Then
						If ComboBox(texti).Text = "" Then
							textbox(texti).Visible = True
							ComboBox(texti).Visible = False
						Else
							ComboBox(texti).Focus()
						End If
						Return
					End If
					' Fields 6–7 also cut at 10 characters, matching the third query's list width.
					selread = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
					selread = selread.Substring(0, 10)
					textleave = False
					textbox(texti).Text = Trim(selread)
					textbox(texti).Visible = True
					ComboBox(texti).Visible = False
				End If
		End Select
		' Reached only when none of the early Returns above was taken.
		ChoiceKey = False
		status.Text = ""
	End Sub
	''' <summary>
	''' Tabs out on its own when the selection changed after typing or Enter, but not when it
	''' changed through arrow or page keys. The Tab moves focus off the combo, which raises its
	''' Leave and copies the pick. UpDownkey is cleared on every call, so it covers only the one
	''' change that followed the key.
	''' </summary>
	Private Sub ComboBox_SelectedIndexChanged()
		If ChoiceKey = True And UpDownkey = False Then
			System.Windows.Forms.SendKeys.Send("{Tab}")
		End If
		UpDownkey = False
	End Sub
	''' <summary>
	''' Any text change, typed or caused by a new selection, counts as a pending choice until
	''' GotFocus, Escape or Leave lowers the flag.
	''' </summary>
	Private Sub ComboBox_TextChanged()
		ChoiceKey = True
	End Sub
	''' <summary>
	''' Converts the typed character to its code and passes it to entertotab. Unlike the textbox and
	''' combo handlers, the result is not checked, so this handler never marks the key handled.
	''' </summary>
	Private Sub DateTimePicker4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker4.KeyPress
		Dim keyascii As Short = Asc(e.KeyChar)
		entertotab(keyascii)
	End Sub
	''' <summary>
	''' Writes the picker's value into textbox 4 as formatted by date1.Formatdate2, after FormatDate
	''' is called on the same value. textleave is raised before the write, so it already holds True
	''' during the TextChanged that textbox 4 raises, the opposite of what a combo pick sets.
	''' </summary>
	Private Sub DateTimePicker4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker4.TextChanged
		Dim setdate As DateTime
		setdate = DateTimePicker4.Value
		FormatDate(setdate)
		textleave = True
		textbox(4).Text = date1.Formatdate2(setdate)
	End Sub
	Private Sub DateTimePicker5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker5.KeyPress
		Dim keyascii As Short = Asc(e.KeyChar)
		entertotab(keyascii)
	End Sub
	''' <summary>
	''' Same as the picker above, but it targets textbox 5.
	''' </summary>
	Private Sub DateTimePicker5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker5.TextChanged
		Dim setdate As DateTime
		setdate = DateTimePicker5.Value
		FormatDate(setdate)
		textleave = True
		textbox(5).Text = date1.Formatdate2(setdate)
	End Sub
	''' <summary>
	''' All seven TextBox0 handlers set texti to 0 before delegating, since the shared routines act
	''' on textbox(texti) and would otherwise touch whichever field was last active.
	''' </summary>
	Private Sub TExtBox0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
		texti = 0
		Call TextBox_DoubleClick()
	End Sub
	Private Sub TextBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
		texti = 0
		Call TextBox_GotFocus()
	End Sub
	Private Sub TextBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
		texti = 0
		Call TextBox_KeyDown(e.KeyCode.ToString)
	End Sub
	''' <summary>
	''' A keyascii of 0 after the shared routine means the key was consumed. Setting Handled stops
	''' the textbox from inserting the character.
	''' </summary>
	Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
		texti = 0
		Dim keyascii As Short = Asc(e.KeyChar)
		TextBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	''' <summary>
	''' TextBox_Validating reports a bad value through the shared texterr. Cancelling keeps focus in
	''' the field, and selecting the whole text lets the user retype it at once.
	''' </summary>
	Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
		texti = 0
		Call TextBox_Validating(texterr)
		If texterr = True Then
			e.Cancel = True
			textbox(texti).Select(0, textbox(texti).Text.Length)
		End If
	End Sub
	Private Sub TextBox0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
		texti = 0
		Call TextBox_LostFocus()
	End Sub
	Private Sub TextBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
		texti = 0
		Call TextBox_TextChanged()
	End Sub
	''' <summary>
	''' The TextBox1 handlers mirror TextBox0 with index 1. Field 1 shares the first query's lookup
	''' list with field 0.
	''' </summary>
	Private Sub TExtBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
		texti = 1
		Call TextBox_DoubleClick()
	End Sub
	Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
		texti = 1
		Call TextBox_GotFocus()
	End Sub
	Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
		texti = 1
		Call TextBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
		texti = 1
		Dim keyascii As Short = Asc(e.KeyChar)
		TextBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	''' <summary>
	''' texterr is a shared field, so it is read immediately after the call that set it, before any
	''' other field's event can overwrite it.
	''' </summary>
	Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
		texti = 1
		Call TextBox_Validating(texterr)
		If texterr = True Then
			e.Cancel = True
			textbox(texti).Select(0, textbox(texti).Text.Length)
		End If
	End Sub
	Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
		texti = 1
		Call TextBox_LostFocus()
	End Sub
	Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
		texti = 1
		Call TextBox_TextChanged()
	End Sub
	''' <summary>
	''' Index 2. Fields 2 and 3 use the second query and a 10-character code.
	''' </summary>
	Private Sub TExtBox2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.DoubleClick
		texti = 2
		Call TextBox_DoubleClick()
	End Sub
	Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
		texti = 2
		Call TextBox_GotFocus()
	End Sub
	Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
		texti = 2
		Call TextBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
		texti = 2
		Dim keyascii As Short = Asc(e.KeyChar)
		TextBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
		texti = 2
		Call TextBox_Validating(texterr)
		If texterr = True Then
			e.Cancel = True
			textbox(texti).Select(0, textbox(texti).Text.Length)
		End If
	End Sub
	Private Sub TextBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
		texti = 2
		Call TextBox_LostFocus()
	End Sub
	Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
		texti = 2
		Call TextBox_TextChanged()
	End Sub
	''' <summary>
	''' Index 3, the second field on the second query.
	''' </summary>
	Private Sub TExtBox3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.DoubleClick
		texti = 3
		Call TextBox_DoubleClick()
	End Sub
	Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
		texti = 3
		Call TextBox_GotFocus()
	End Sub
	Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
		texti = 3
		Call TextBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
		texti = 3
		Dim keyascii As Short = Asc(e.KeyChar)
		TextBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox3.Validating
		texti = 3
		Call TextBox_Validating(texterr)
		If texterr = True Then
			e.Cancel = True
			textbox(texti).Select(0, textbox(texti).Text.Length)
		End If
	End Sub
	Private Sub TextBox3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.LostFocus
		texti = 3
		Call TextBox_LostFocus()
	End Sub
	Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
		texti = 3
		Call TextBox_TextChanged()
	End Sub
	''' <summary>
	''' Index 4. This field has no combo, and DateTimePicker4 can also write it through its
	''' TextChanged handler.
	''' </summary>
	Private Sub TExtBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.DoubleClick
		texti = 4
		Call TextBox_DoubleClick()
	End Sub
	Private Sub TextBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.GotFocus
		texti = 4
		Call TextBox_GotFocus()
	End Sub
	Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
		texti = 4
		Call TextBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
		texti = 4
		Dim keyascii As Short = Asc(e.KeyChar)
		TextBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	''' <summary>
	''' The validation result here also covers text that DateTimePicker4 wrote into this box.
	''' </summary>
	Private Sub TextBox4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox4.Validating
		texti = 4
		Call TextBox_Validating(texterr)
		If texterr = True Then
			e.Cancel = True
			textbox(texti).Select(0, textbox(texti).Text.Length)
		End If
	End Sub
	Private Sub TextBox4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.LostFocus
		texti = 4
		Call TextBox_LostFocus()
	End Sub
	Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
		texti = 4
		Call TextBox_TextChanged()
	End Sub
	''' <summary>
	''' Index 5, paired with DateTimePicker5 the same way field 4 is paired with its picker.
	''' </summary>
	Private Sub TExtBox5_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.DoubleClick
		texti = 5
		Call TextBox_DoubleClick()
	End Sub
	Private Sub TextBox5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.GotFocus
		texti = 5
		Call TextBox_GotFocus()
	End Sub
	Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
		texti = 5
		Call TextBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
		texti = 5
		Dim keyascii As Short = Asc(e.KeyChar)
		TextBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	Private Sub TextBox5_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox5.Validating
		texti = 5
		Call TextBox_Validating(texterr)
		If texterr = True Then
			e.Cancel = True
			textbox(texti).Select(0, textbox(texti).Text.Length)
		End If
	End Sub
	Private Sub TextBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus
		texti = 5
		Call TextBox_LostFocus()
	End Sub
	Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
		texti = 5
		Call TextBox_TextChanged()
	End Sub
	''' <summary>
	''' Index 6. Fields 6 and 7 take their lookup list from the third query.
	''' </summary>
	Private Sub TExtBox6_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.DoubleClick
		texti = 6
		Call TextBox_DoubleClick()
	End Sub
	Private Sub TextBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus
		texti = 6
		Call TextBox_GotFocus()
	End Sub
	Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
		texti = 6
		Call TextBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
		texti = 6
		Dim keyascii As Short = Asc(e.KeyChar)
		TextBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	Private Sub TextBox6_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox6.Validating
		texti = 6
		Call TextBox_Validating(texterr)
		If texterr = True Then
			e.Cancel = True
			textbox(texti).Select(0, textbox(texti).Text.Length)
		End If
	End Sub
	Private Sub TextBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus
		texti = 6
		Call TextBox_LostFocus()
	End Sub
	Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
		texti = 6
		Call TextBox_TextChanged()
	End Sub
	''' <summary>
	''' Index 7, the last textbox and the second field on the third query.
	''' </summary>
	Private Sub TExtBox7_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.DoubleClick
		texti = 7
		Call TextBox_DoubleClick()
	End Sub
	Private Sub TextBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.GotFocus
		texti = 7
		Call TextBox_GotFocus()
	End Sub
	Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
		texti = 7
		Call TextBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
		texti = 7
		Dim keyascii As Short = Asc(e.KeyChar)
		TextBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	Private Sub TextBox7_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox7.Validating
		texti = 7
		Call TextBox_Validating(texterr)
		If texterr = True Then
			e.Cancel = True
			textbox(texti).Select(0, textbox(texti).Text.Length)
		End If
	End Sub
	Private Sub TextBox7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.LostFocus
		texti = 7
		Call TextBox_LostFocus()
	End Sub
	Private Sub TextBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
		texti = 7
		Call TextBox_TextChanged()
	End Sub
	''' <summary>
	''' Each combo's handlers set texti to the combo's own number, which equals the textbox it
	''' fills, so ComboBox(texti) and textbox(texti) stay paired.
	''' </summary>
	Private Sub ComboBox0_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
		texti = 0
		Call ComboBox_DropDown()
	End Sub
	''' <summary>
	''' The list is rebuilt from the database each time the combo gets focus, not once per form.
	''' </summary>
	Private Sub ComboBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
		texti = 0
		Call ComboBox_GotFocus()
	End Sub
	Private Sub ComboBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
		texti = 0
		Call ComboBox_KeyDown(e.KeyCode.ToString)
	End Sub
	''' <summary>
	''' Same ByRef round trip as the textbox key handlers: a 0 left by ComboBox_KeyPress stops the
	''' combo from taking the character.
	''' </summary>
	Private Sub ComboBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress
		texti = 0
		Dim keyascii As Short = Asc(e.KeyChar)
		ComboBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	''' <summary>
	''' For combos, Leave is handled rather than LostFocus. It is where a confirmed pick is written
	''' into textbox 0 and the combo is hidden again.
	''' </summary>
	Private Sub ComboBox0_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave
		texti = 0
		Call ComboBox_Leave()
	End Sub
	''' <summary>
	''' The automatic Tab raised here leads to Leave, and both run with texti at 0 because each
	''' handler sets it afresh.
	''' </summary>
	Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
		texti = 0
		Call ComboBox_SelectedIndexChanged()
	End Sub
	Private Sub ComboBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged
		texti = 0
		Call ComboBox_TextChanged()
	End Sub
	''' <summary>
	''' ComboBox1 repeats the wiring with index 1, sharing the first query and the 15-character code
	''' width.
	''' </summary>
	Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
		texti = 1
		Call ComboBox_DropDown()
	End Sub
	Private Sub ComboBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.GotFocus
		texti = 1
		Call ComboBox_GotFocus()
	End Sub
	Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown
		texti = 1
		Call ComboBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
		texti = 1
		Dim keyascii As Short = Asc(e.KeyChar)
		ComboBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	Private Sub ComboBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Leave
		texti = 1
		Call ComboBox_Leave()
	End Sub
	Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
		texti = 1
		Call ComboBox_SelectedIndexChanged()
	End Sub
	Private Sub ComboBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.TextChanged
		texti = 1
		Call ComboBox_TextChanged()
	End Sub
	''' <summary>
	''' ComboBox2 uses index 2, the second query and a 10-character cut on Leave.
	''' </summary>
	Private Sub ComboBox2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.DropDown
		texti = 2
		Call ComboBox_DropDown()
	End Sub
	Private Sub ComboBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.GotFocus
		texti = 2
		Call ComboBox_GotFocus()
	End Sub
	Private Sub ComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown
		texti = 2
		Call ComboBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub ComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox2.KeyPress
		texti = 2
		Dim keyascii As Short = Asc(e.KeyChar)
		ComboBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	Private Sub ComboBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
		texti = 2
		Call ComboBox_Leave()
	End Sub
	Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
		texti = 2
		Call ComboBox_SelectedIndexChanged()
	End Sub
	Private Sub ComboBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.TextChanged
		texti = 2
		Call ComboBox_TextChanged()
	End Sub
	''' <summary>
	''' ComboBox3 uses index 3 with the same query and width as ComboBox2.
	''' </summary>
	Private Sub ComboBox3_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.DropDown
		texti = 3
		Call ComboBox_DropDown()
	End Sub
	Private Sub ComboBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.GotFocus
		texti = 3
		Call ComboBox_GotFocus()
	End Sub
	Private Sub ComboBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox3.KeyDown
		texti = 3
		Call ComboBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub ComboBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox3.KeyPress
		texti = 3
		Dim keyascii As Short = Asc(e.KeyChar)
		ComboBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	Private Sub ComboBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.Leave
		texti = 3
		Call ComboBox_Leave()
	End Sub
	Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
		texti = 3
		Call ComboBox_SelectedIndexChanged()
	End Sub
	Private Sub ComboBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.TextChanged
		texti = 3
		Call ComboBox_TextChanged()
	End Sub
	''' <summary>
	''' Combo numbering jumps from 3 to 6, so each combo keeps the number of the textbox it fills.
	''' Fields 4 and 5 are written by the date pickers instead.
	''' </summary>
	Private Sub ComboBox6_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.DropDown
		texti = 6
		Call ComboBox_DropDown()
	End Sub
	Private Sub ComboBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.GotFocus
		texti = 6
		Call ComboBox_GotFocus()
	End Sub
	Private Sub ComboBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox6.KeyDown
		texti = 6
		Call ComboBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub ComboBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox6.KeyPress
		texti = 6
		Dim keyascii As Short = Asc(e.KeyChar)
		ComboBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	Private Sub ComboBox6_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.Leave
		texti = 6
		Call ComboBox_Leave()
	End Sub
	Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
		texti = 6
		Call ComboBox_SelectedIndexChanged()
	End Sub
	Private Sub ComboBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.TextChanged
		texti = 6
		Call ComboBox_TextChanged()
	End Sub
	''' <summary>
	''' ComboBox7 uses index 7 and shares the third query with ComboBox6.
	''' </summary>
	Private Sub ComboBox7_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.DropDown
		texti = 7
		Call ComboBox_DropDown()
	End Sub
	Private Sub ComboBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.GotFocus
		texti = 7
		Call ComboBox_GotFocus()
	End Sub
	Private Sub ComboBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox7.KeyDown
		texti = 7
		Call ComboBox_KeyDown(e.KeyCode.ToString)
	End Sub
	Private Sub ComboBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox7.KeyPress
		texti = 7
		Dim keyascii As Short = Asc(e.KeyChar)
		ComboBox_KeyPress(keyascii)
		If keyascii = 0 Then
			e.Handled = True
		End If
	End Sub
	Private Sub ComboBox7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.Leave
		texti = 7
		Call ComboBox_Leave()
	End Sub
	''' <summary>
	''' As with the other combos, a change made by arrow or page keys does not tab away.
	''' </summary>
	Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
		texti = 7
		Call ComboBox_SelectedIndexChanged()
	End Sub
	''' <summary>
	''' The last combo handler raises ChoiceKey on every text change, like the others.
	''' </summary>
	Private Sub ComboBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.TextChanged
		texti = 7
		Call ComboBox_TextChanged()
	End Sub
End Class
