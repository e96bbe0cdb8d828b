' Handles data entry on a purchase form where each field index held in texti has a textbox and a
' combobox that can be swapped in as a pick list. The combobox handlers rebuild the pick lists
' from purchd1, remark1 and the supplier table when the combobox gets focus. They use ChoiceKey
' and UpDownkey to track whether the user really chose an item, and on leaving they copy the first
' ten characters of the chosen line into the matching textbox. The textbox handlers then check
' that key: field 0 must match a loaded purchase and is read with read_rec, fields 4 to 6 are
' expanded to their remark1 description, and field 7 must match a loaded supplier whose name goes
' into Label7a. The shared flag textleave makes each accepted value get processed once, because
' TextBox_TextChanged clears it before acting.
Partial Public Class PurchaseForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label7a As System.Windows.Forms.Label

    ''' <summary>
    ''' Set when the last validation rejected the value; TextBox_TextChanged checks it before
    ''' calling read_rec for field 0.
    ''' </summary>
    Dim texterr As Boolean
    ''' <summary>
    ''' True once the user has committed to a pick-list choice by opening the list, typing or
    ''' pressing Enter; ComboBox_Leave acts on the selection only while it is set.
    ''' </summary>
    Dim ChoiceKey As Boolean
    ''' <summary>
    ''' Set by arrow and page keys so the selection change they cause only moves the highlight
    ''' instead of tabbing away.
    ''' </summary>
    Dim UpDownkey As Boolean
    ''' <summary>
    ''' Query, table, row-count result and last row index for remark1 lookups, shared by fields 4, 5
    ''' and 6; selmaxrow4 is Rows.Count - 1, so an empty table gives -1 and the search loops run
    ''' zero times.
    ''' </summary>
    Dim selsqlstr4 As String
    Dim seldt4 As New DataTable
    Dim seldbopenrst4, selmaxrow4 As Integer
    ''' <summary>
    ''' Same set of values for the supplier rows used by field 7.
    ''' </summary>
    Dim selsqlstr7 As String
    Dim seldt7 As New DataTable
    Dim seldbopenrst7, selmaxrow7 As Integer
    ''' <summary>
    ''' Age limit in months for the field 0 pick list; purchases dated more than this many months
    ''' before todate1 are left out.
    ''' </summary>
    Dim hpurperiod As Integer


    ''' <summary>
    ''' Checks the current field texti and reports a rejection through texterr; the parameter
    ''' shadows the field of the same name, so a caller passing the field updates it. textleave is
    ''' set True on entry and back to False on any rejection, so a rejected value is not processed
    ''' further when focus leaves.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "textbox_validating-" + CStr(texti) + " | "
        End If
        texterr = False : textleave = True
        Dim cnt As Integer
        Dim matchfound As Boolean
        Select Case texti
            Case 0
                ' A lone 0, d or D is treated as no entry and cleared, so the field is left
                ' without an error.
                If textbox(0).Text = "0" Then
                    textbox(0).Text = ""
                End If
                If textbox(0).Text = "d" Then
                    textbox(0).Text = ""
                End If
                If textbox(0).Text = "D" Then
                    textbox(0).Text = ""
                End If
                If textbox(0).Text = "" Then
                    Exit Sub
                End If
                ' A space anywhere in the number is rejected.
                If textbox(0).Text.IndexOf(" ") >= 0 Then
                    texterr = True : textleave = False
                    MsgBox("購貨編號: " + textbox(0).Text + " 不能有空白存在")
                    Exit Sub
                End If
                textbox(texti).Text = StrConv(textbox(texti).Text, vbUpperCase)
                ' A new record's number does not have to exist yet, so the lookup against loaded
                ' purchases is skipped.
                If newflag Then
                    status.Text = ""
                    Exit Sub
                End If
                Dim lookup0 As String = textbox(0).Text
                lookup0 = lookup0.Replace(" ", "") ' Replace() is case sensitive, is culture sensitive, returns new string does not modify existing string
                ' Linear search of the purchases in seldt1, comparing trimmed text; rowIndex keeps
                ' the matching row for later reads. With no rows loaded selmaxrow1 is -1, the loop
                ' does not run and the number is rejected.
                For cnt = 0 To selmaxrow1
                    If Trim(textbox(0).Text) = Trim(seldt1.Rows(cnt)(1)) Then ' not missing string not found
                        matchfound = True : rowIndex = cnt
                        Exit For
                    End If
                Next
                If Not matchfound Then
                    texterr = True : textleave = False
                    MsgBox("購貨編號: " + textbox(0).Text + " 不存在")
                End If
                status.Text = ""
            Case 1
                ' The typed date is parsed with Formatdate3 and written back with Formatdate2, so
                ' the field always ends up in one display form.
                Dim tdate As DateTime : tdate = Formatdate3(textbox(texti).Text)
                textbox(texti).Text = Formatdate2(tdate)
            Case 4, 5, 6
                If textbox(texti).Text = "" Then
                    Exit Sub
                End If
                ' A remark code is replaced by its description from column 3. Backslashes and
                ' single quotes are doubled before the key goes into the SQL literal. If no row
                ' matches, or the description is null or empty, the typed text stays and no error
                ' is raised.
                Dim keyfield As String : keyfield = Trim(textbox(texti).Text)
                keyfield = StrConv(keyfield, vbUpperCase)
                seldt4.Clear()
                selsqlstr4 = "SELECT * from remark1 where remark1_code = '" + keyfield.Replace("\", "\\").Replace("'", "''") + "' order by remark1_code "
                opensqldbase(selsqlstr4, seldt4, seldbopenrst4) ' ref pit
                If seldbopenrst4 > 0 Then : If Not IsDBNull(seldt4.Rows(0)(3)) Then : If seldt4.Rows(0)(3) <> "" Then
                            textbox(texti).Text = seldt4.Rows(0)(3)
                            ' The caret goes after the inserted description so further typing
                            ' appends to it.
                            textbox(texti).Select(textbox(texti).Text.Length, 0) : textbox(texti).Focus()
                        End If : End If : End If
            Case 7
                If textbox(texti).Text = "" Then
                    Exit Sub
                End If
                If textbox(texti).Text.IndexOf(" ") >= 0 Then
                    texterr = True : textleave = False
                    MsgBox("供應商編號: " + textbox(texti).Text + " 不能有空白存在")
                    Exit Sub
                End If
                textbox(texti).Text = StrConv(textbox(texti).Text, vbUpperCase)
                ' After Exit For, cnt still holds the matching row index, which the Else branch
                ' below uses to read the name from column 3.
                For cnt = 0 To selmaxrow7
                    If Trim(textbox(texti).Text) = Trim(seldt7.Rows(cnt)(0)) Then ' not missing string not found
                        matchfound = True
                        Exit For
                    End If
                Next
                If Not matchfound Then
                    ' In enquiry mode an unknown supplier still shows the message and keeps focus,
                    ' but it is not flagged as an error.
                    If Not enquiry Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("供應商編號: " + textbox(texti).Text + " 不存在")
                Else
                    If Not IsDBNull(seldt7.Rows(cnt)(3)) Then
                        Label7a.Text = seldt7.Rows(cnt)(3)
                    Else
                        Label7a.Text = ""
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The follow-up processing runs only when validation left textleave set, meaning the value was
    ''' accepted.
    ''' </summary>
    Private Sub TextBox_LostFocus()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "textbox_lostfocus-" + CStr(texti) + " | "
        End If
        If textleave Then : TextBox_TextChanged() : End If
    End Sub

    Private Sub TextBox_TextChanged()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "textbox_textchanged-" + CStr(texti) + " | "
        End If
        ' textleave is cleared before acting so the same value is not processed twice, for example
        ' by both the lost-focus path and ComboBox_Leave.
        If textleave Then
            textleave = False
            Select Case texti
                Case 0
                    If texterr = False Then
                        ' texti is set back to 0 after read_rec, whatever read_rec leaves in it,
                        ' so later handlers still refer to the purchase number field.
                        read_rec() : texti = 0
                    End If
                Case 4, 5, 6, 7
                    ' Validation runs here with its result stored in the texterr field; for a
                    ' remark code picked from the list, this is where the code becomes its
                    ' description.
                    TextBox_Validating(texterr)
            End Select
        End If
    End Sub

    Private Sub ComboBox_DropDown()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_dropdown-" + CStr(texti) + " | "
        End If
        ' Opening the list counts as a choice, so the selection that follows tabs on.
        ChoiceKey = True
    End Sub

    ''' <summary>
    ''' Rebuilds the field's pick list from fresh query results each time the combobox gains focus;
    ''' ChoiceKey is reset at the end so that gaining focus alone is not taken as a choice.
    ''' </summary>
    Private Sub ComboBox_GotFocus()

        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_gotfocus-" + CStr(texti) + " | "
        End If
        Dim cnt As Integer
        Dim lookup1, lookup2 As String
        Select Case texti
            Case 0
                seldt1.Clear()
                ' Purchases for the current shop, newest number first; the shop value has
                ' backslashes and quotes doubled for the SQL literal.
                selsqlstr1 = "SELECT * FROM purchd1 where shop = '" + shopno.Replace("\", "\\").Replace("'", "''") + "' order by shop, purch_no desc "
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1) ' ref pit
                selmaxrow1 = seldt1.Rows.Count - 1
                ComboBox(texti).Items.Clear() ' always place it at the top of the window
                ' Header line at index 0, which is why ComboBox_Leave treats index 0 as no
                ' selection for field 0.
                ComboBox(texti).Items.Add("購貨        供應商      日期               金額 狀況 ")
                For cnt = 0 To selmaxrow1
                    ' DateDiff counts month boundaries crossed, so a row from the last day of one
                    ' month against a todate1 on the first of the next gives 1; a row is skipped
                    ' only when the count is above hpurperiod. Because rows are skipped and a
                    ' header is added, list indexes do not line up with seldt1 rows, so
                    ' ComboBox_Leave looks the key up again.
                    If DateDiff(DateInterval.Month, CDate(seldt1.Rows(cnt)(4)), todate1) > hpurperiod Then
                        Continue For
                    End If
                    ' Each line starts with the purchase number formatted with L10, and
                    ' ComboBox_Leave reads the key back as the line's first ten characters.
                    lookup1 = FormatString(CStr(seldt1.Rows(cnt)(1)), "L10")
                    lookup2 = seldt1.Rows(cnt)(14)
                    lookup2 = FormatString(lookup2, "L10")
                    lookup1 = lookup1 + "  " + lookup2
                    tempdate = seldt1.Rows(cnt)(4)
                    lookup2 = Formatdate2(tempdate)
                    lookup2 = FormatString(lookup2, "L10")
                    lookup1 = lookup1 + "  " + lookup2
                    lookup2 = seldt1.Rows(cnt)(9)
                    ' The amount comes from column 9; for example 1234.5 becomes 1,234.50 and 0
                    ' becomes 0.00 before the R12 formatting.
                    lookup2 = Format(CDbl(lookup2), "#,###,##0.00")
                    lookup2 = FormatString(lookup2, "R12")
                    lookup1 = lookup1 + " " + lookup2
                    ' A status marker is added when column 3 begins with p,; the length test keeps
                    ' Substring(0, 2) from failing on shorter values, so a value of exactly p,
                    ' gets no marker.
                    If seldt1.Rows(cnt)(3).length > 2 Then
                        If seldt1.Rows(cnt)(3).substring(0, 2) = "p," Then
                            lookup2 = "已過數" : lookup2 = FormatString(lookup2, "L6")
                            lookup1 = lookup1 + " " + lookup2
                        End If
                    End If
                    ComboBox(texti).Items.Add(lookup1)
                Next
                ChoiceKey = False
            Case 4, 5, 6
                ' Fields 4 to 6 share one list of all remark1 codes, each line holding the code in
                ' ten characters followed by its description when one is present.
                selsqlstr4 = "SELECT * FROM remark1 order by remark1_code "
                opensqldbase(selsqlstr4, seldt4, seldbopenrst4) ' ref pit
                selmaxrow4 = seldt4.Rows.Count - 1
                ComboBox(texti).Items.Clear() ' always place it at the top of the window
                For cnt = 0 To selmaxrow4
                    lookup1 = FormatString(CStr(seldt4.Rows(cnt)(0)), "L10") ' disc code
                    If Not IsDBNull(seldt4.Rows(cnt)(3)) Then
                        lookup2 = seldt4.Rows(cnt)(3) ' disc code with description
                        lookup2 = FormatString(lookup2, "L40")
                        lookup1 = lookup1 + " " + lookup2
                    End If
                    ComboBox(texti).Items.Add(lookup1)
                Next
                ChoiceKey = False
            Case 7
                ' The supplier list comes from the query held in selsqlstr7; TextBox_Validating
                ' and ComboBox_Leave search these same seldt7 rows for field 7.
                opensqldbase(selsqlstr7, seldt7, seldbopenrst7) ' ref pit
                selmaxrow7 = seldt7.Rows.Count - 1
                ComboBox(texti).Items.Clear() ' always place it at the top of the window
                For cnt = 0 To selmaxrow7
                    lookup1 = FormatString(CStr(seldt7.Rows(cnt)(0)), "L10") ' supplier code
                    If Not IsDBNull(seldt7.Rows(cnt)(3)) Then
                        lookup2 = seldt7.Rows(cnt)(3)
                        lookup2 = FormatString(lookup2, "L40")
                        lookup1 = lookup1 + " " + lookup2
                    End If
                    ComboBox(texti).Items.Add(lookup1)
                Next
                ChoiceKey = False
        End Select
    End Sub

    Private Sub ComboBox_KeyDown(ByVal keypress2 As String)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_keydown-" + CStr(texti) + " | "
        End If
        ' Navigation keys mark the next selection change as browsing so it does not tab away;
        ' Escape drops the pending choice and clears both the text and the selection.
        If keypress2 = "Up" Then : UpDownkey = True : End If
        If keypress2 = "Down" Then : UpDownkey = True : End If
        If keypress2 = "Prior" Then : UpDownkey = True : End If
        If keypress2 = "Next" Then : UpDownkey = True : End If
        If keypress2 = "Escape" Then : ChoiceKey = False : ComboBox(texti).Text = "" : ComboBox(texti).SelectedIndex = -1 : End If
    End Sub

    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_keypressn-" + CStr(texti) + " | "
        End If
        ' Enter confirms the current entry as a choice before entertotab handles the key code.
        If keyascii = 13 Then : ChoiceKey = True : End If
        entertotab(keyascii)
    End Sub

    ''' <summary>
    ''' Acts only while ChoiceKey is set. With no row selected, empty text returns the field to its
    ''' textbox, while typed text keeps focus in the combobox until a row is picked or the text is
    ''' cleared. With a row selected, the line's first ten characters become the textbox value, the
    ''' key is looked up again in the loaded table, and when it is found TextBox_TextChanged
    ''' processes it as an accepted entry.
    ''' </summary>
    Private Sub ComboBox_Leave()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_leave-" + CStr(texti) + " | "
        End If
        Dim matchfound As Boolean
        Dim cnt As Integer
        Dim lookup1 As String
        Select Case texti
            Case 0
                If ChoiceKey Then
                    ' Index 0 is the header line in this list, so it counts as no selection.
                    If ComboBox(texti).SelectedIndex = -1 Or ComboBox(texti).SelectedIndex = 0 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True : ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else ' rec = checked
                        lookup1 = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                        lookup1 = lookup1.Substring(0, 10)
                        ' textleave stays False while the key is written, so TextBox_TextChanged
                        ' ignores it until the lookup below confirms the key.
                        textleave = False
                        textbox(texti).Text = Trim(lookup1) ' not purch_no as format is changed
                        matchfound = False
                        For cnt = 0 To selmaxrow1
                            If Trim(textbox(0).Text) = Trim(seldt1.Rows(cnt)(1)) Then ' not missing string not found
                                ' rowIndex is set to the matching purchase row before read_rec
                                ' runs through TextBox_TextChanged.
                                matchfound = True : rowIndex = cnt
                                Exit For
                            End If
                        Next
                        If matchfound Then
                            textleave = True : TextBox_TextChanged()
                            matchfound = False
                        End If ' end of seldbopenrst
                        textbox(texti).Visible = True : ComboBox(texti).Visible = False
                    End If ' end of read record for choosen key field
                End If ' end of choicekey
            Case 4
                If ChoiceKey Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True : ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else ' rec = checked
                        lookup1 = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                        lookup1 = lookup1.Substring(0, 10)
                        textleave = False
                        textbox(texti).Text = Trim(lookup1) ' not purch_no as format is changed
                        matchfound = False
                        For cnt = 0 To selmaxrow4
                            If Trim(textbox(texti).Text) = Trim(seldt4.Rows(cnt)(0)) Then ' not missing string not found
                                matchfound = True
                                Exit For
                            End If
                        Next
                        If matchfound Then
                            ' TextBox_TextChanged validates the remark code and may replace it
                            ' with its description; texti is then set back to 4 for the visibility
                            ' swap below.
                            textleave = True : TextBox_TextChanged : texti = 4
                            matchfound = False
                        End If ' end of seldbopenrst
                        textbox(texti).Visible = True : ComboBox(texti).Visible = False
                    End If ' end of read record for choosen key field
                End If ' end of choicekey
            Case 5
                If ChoiceKey Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True : ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else ' rec = checked
                        lookup1 = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                        lookup1 = lookup1.Substring(0, 10)
                        textleave = False
                        textbox(texti).Text = Trim(lookup1) ' not purch_no as format is changed
                        matchfound = False
                        For cnt = 0 To selmaxrow4
                            If Trim(textbox(texti).Text) = Trim(seldt4.Rows(cnt)(0)) Then ' not missing string not found
                                matchfound = True
                                Exit For
                            End If
                        Next
                        If matchfound Then
                            ' Same as field 4, with texti restored to 5.
                            textleave = True : TextBox_TextChanged : texti = 5
                            matchfound = False
                        End If ' end of seldbopenrst
                        textbox(texti).Visible = True : ComboBox(texti).Visible = False
                    End If ' end of read record for choosen key field
                End If ' end of choicekey
            Case 6
                If ChoiceKey Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True : ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else ' rec = checked
                        lookup1 = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                        lookup1 = lookup1.Substring(0, 10)
                        textleave = False
                        textbox(texti).Text = Trim(lookup1) ' not purch_no as format is changed
                        matchfound = False
                        For cnt = 0 To selmaxrow4
                            If Trim(textbox(texti).Text) = Trim(seldt4.Rows(cnt)(0)) Then ' not missing string not found
                                matchfound = True
                                Exit For
                            End If
                        Next
                        If matchfound Then
                            ' Same as field 4, with texti restored to 6.
                            textleave = True : TextBox_TextChanged : texti = 6
                            matchfound = False
                        End If ' end of seldbopenrst
                        textbox(texti).Visible = True : ComboBox(texti).Visible = False
                    End If ' end of read record for choosen key field
                End If ' end of choicekey
            Case 7
                If ChoiceKey Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True : ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else ' rec = checked
                        lookup1 = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                        lookup1 = lookup1.Substring(0, 10)
                        textleave = False
                        textbox(texti).Text = Trim(lookup1) ' not purch_no as format is changed
                        matchfound = False
                        For cnt = 0 To selmaxrow7
                            If Trim(textbox(texti).Text) = Trim(seldt7.Rows(cnt)(0)) Then ' not missing string not found
                                matchfound = True
                                Exit For
                            End If
                        Next
                        If matchfound Then
                            textleave = True : TextBox_TextChanged()
                            matchfound = False
                        End If ' end of seldbopenrst
                        textbox(texti).Visible = True : ComboBox(texti).Visible = False
                    End If ' end of read record for choosen key field
                End If ' end of choicekey
        End Select
        ' Every path that reaches here ends the choice; the early Exit Sub paths skip this line,
        ' so ChoiceKey stays set while focus is kept in the combobox for a later pick.
        ChoiceKey = False : status.Text = ""
    End Sub

    Private Sub ComboBox_SelectedIndexChanged()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_selectedindexchanged-" + CStr(texti) + " | "
        End If
        ' A committed choice moves focus on with a Tab keystroke, which leads into ComboBox_Leave;
        ' changes from navigation keys only move the highlight.
        If ChoiceKey And Not UpDownkey Then
            SendKeys.Send("{Tab}")
        End If
        ' Cleared on every change, so one navigation key press exempts only the single change it
        ' causes.
        UpDownkey = False
    End Sub

    Private Sub ComboBox_TextChanged()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_textchanged-" + CStr(texti) + " | "
        End If
        ' Any typing in the combobox counts as a choice for ComboBox_Leave.
        ChoiceKey = True
    End Sub
End Class
