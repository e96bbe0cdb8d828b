' Drives an invoice entry screen that fetches its invoices, payment methods and remarks from MySQL
' and lets the user browse, pick and validate them. The handlers share form state: the field index
' texti, the textbox and ComboBox arrays, the textleave and texterr flags, and the invoice,
' payment-method and remark tables with their last-row indexes. Each field can swap its textbox
' for a ComboBox whose list is loaded from the database when it gets focus. When a field is left,
' TextBox_Validating normalises and checks the text, then TextBox_TextChanged acts on it. The
' isDeposit, isPassedDeposit and enquiry flags lock some payment fields.
Imports MySql.Data.MySqlClient

Partial Public Class InvoiceEntryForm
    Inherits System.Windows.Forms.Form

#Region "Variable"

    'for paymeth table

    'for remark1 table

#End Region

    Private Sub del_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles del_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "del_butt_click" & " | "

    End Sub
    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "exit_butt_click" & " | "
        Me.Close()
    End Sub

    ''' <summary>
    ''' Steps one row back through the loaded invoice list seldt1 and loads that invoice by its
    ''' number (column 1). An empty list returns at once so no row is ever indexed.
    ''' </summary>
    Private Sub up_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles up_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "up_butt_clock" & " | "
        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If

        ' Clamps at the first row: rowIndex 0 becomes -1 and is reset to 0, so pressing up on the
        ' first invoice reloads that same invoice.
        rowIndex = rowIndex - 1
        If rowIndex < 0 Then
            rowIndex = 0
        End If
        ' Clearing textleave first means TextBox_TextChanged does nothing when the number is
        ' written into the field here, so read_rec runs once, directly below.
        textleave = False
        textbox(0).Text = seldt1.Rows(rowIndex).Item(1)
        read_rec()
        newflag = False
        new_butt.Enabled = False
        status.Text = ""
        textbox(0).Focus()

    End Sub

    ''' <summary>
    ''' Steps one row forward through seldt1, with the same reload sequence as the up button.
    ''' </summary>
    Private Sub down_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles down_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "down_butt_click" & " | "
        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If
        ' A negative rowIndex means no row is current yet, so the first press goes to row 0
        ' instead of advancing.
        If rowIndex < 0 Then
            rowIndex = 0
        Else
            rowIndex = rowIndex + 1
        End If
        ' Clamps at the last row: with 5 rows selmaxrow1 is 4, so rowIndex 4 + 1 = 5 is pulled
        ' back to 4 and the last invoice is reloaded.
        If rowIndex >= selmaxrow1 Then
            rowIndex = selmaxrow1
        End If
        textleave = False
        textbox(0).Text = seldt1.Rows(rowIndex).Item(1)
        read_rec()
        newflag = False
        new_butt.Enabled = False
        status.Text = ""
        textbox(0).Focus()

    End Sub

    ''' <summary>
    ''' Opens a new prdenq2 window each click, shown without blocking this form.
    ''' </summary>
    Private Sub enq2_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enq2_butt.Click
        Dim form1 As New prdenq2()
        form1.Show()
    End Sub
#Region "TextBox & ComboBox"
    ''' <summary>
    ''' Swaps the field at index texti for its ComboBox, moving the typed text into the combo and
    ''' hiding the textbox. Fields with no case here ignore a double-click.
    ''' </summary>
    Private Sub TextBox_DoubleClick()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_boubleclick-" & texti & " | "
        Select Case texti

            Case 0
                ' The invoice-number picker is only offered for an existing invoice, not while
                ' newflag marks a new one.
                If newflag = False Then
                    ComboBox(texti).Text = textbox(texti).Text
                    textbox(texti).Text = ""
                    ComboBox(texti).Visible = True
                    textbox(texti).Visible = False
                End If

            Case 7
                If enquiry = True Then
                    Exit Sub
                End If
                ' Field 7 stays a plain textbox when the invoice is a deposit, field 18 is "Y" and
                ' isPassedDeposit is True. This matches the key block on fields 7 and 8 in
                ' TextBox_KeyPress.
                If isDeposit = True And textbox(18).Text = "Y" And isPassedDeposit = True Then

                Else
                    ComboBox(texti).Text = textbox(texti).Text
                    textbox(texti).Text = ""
                    ComboBox(texti).Visible = True
                    textbox(texti).Visible = False
                End If
            Case 10
                If enquiry = True Then
                    Exit Sub
                End If
                ' Fields 10 and 13 have the opposite lock: they are blocked when the deposit has
                ' not passed (isPassedDeposit False).
                If isDeposit = True And textbox(18).Text = "Y" And isPassedDeposit = False Then
                    Exit Sub
                Else
                    ComboBox(texti).Text = textbox(texti).Text
                    textbox(texti).Text = ""
                    ComboBox(texti).Visible = True
                    textbox(texti).Visible = False
                End If
            Case 13
                If enquiry = True Then
                    Exit Sub
                End If
                If isDeposit = True And textbox(18).Text = "Y" And isPassedDeposit = False Then
                    Exit Sub
                Else
                    ComboBox(texti).Text = textbox(texti).Text
                    textbox(texti).Text = ""
                    ComboBox(texti).Visible = True
                    textbox(texti).Visible = False
                End If
            ' Field 16 is only blocked in enquiry mode; the deposit flags do not affect it.
            Case 16
                If enquiry = True Then
                    Exit Sub
                End If
                ComboBox(texti).Text = textbox(texti).Text
                textbox(texti).Text = ""
                ComboBox(texti).Visible = True
                textbox(texti).Visible = False


        End Select

    End Sub
    ''' <summary>
    ''' Resets textleave and the status line so leaving this field later starts from a clean state.
    ''' </summary>
    Private Sub TextBox_GotFocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_gotfocus-" & texti & " | "

        textleave = False
        status.Text = ""

        Select Case texti
            Case 0
                ' Entering the invoice-number field while invnew is set and the new button is
                ' enabled presses that button, starting a new invoice at once.
                If invnew = True And new_butt.Enabled = True Then
                    new_butt.PerformClick()
                Else

                End If
            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Key codes for payment-code fields 7, 10 and 13 go through keypress2s first. Every field,
    ''' those three included, then goes through keypress1s.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_keydown-" & texti & " | "
        If texti = 7 Or texti = 10 Or texti = 13 Then
            keypress2s(keypress2)
        End If
        keypress1s(keypress2)

    End Sub
    ''' <summary>
    ''' Filters the typed character by field. A zero written back into the ByRef keyascii replaces
    ''' the key code given to the caller.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_keypress-" & texti & " | "
        ' Enter (13) marks the field as being left, which lets TextBox_TextChanged act when focus
        ' goes.
        If keyascii = 13 Then
            textleave = True
        End If
        Select Case texti

            ' Amount fields 4, 8, 11 and 14 pass the key to checknum1.
            Case 4, 8, 11, 14 'amt
                checknum1(keyascii)
            Case 17, 18 'Y/N
                ' Only Y, N (either case) and backspace (8) are let through in the flag fields 17
                ' and 18.
                If UCase(Chr(keyascii)) <> "Y" And UCase(Chr(keyascii)) <> "N" And keyascii <> 8 Then
                    keyascii = 0
                End If
                ' Once the deposit has passed, field 18 takes no keys at all, so its Y/N value can
                ' no longer be changed.
                If isPassedDeposit Then
                    If texti = 18 Then
                        keyascii = 0
                    End If
                End If
        End Select
        ' Payment code 7 and its amount 8 are read-only for a passed deposit with field 18 "Y",
        ' the same lock TextBox_DoubleClick puts on field 7.
        If texti = 7 Or texti = 8 Then
            If isDeposit = True And textbox(18).Text = "Y" And isPassedDeposit = True Then
                keyascii = 0
            End If
        End If
        ' The second and third payment pairs (10/11, 13/14) are read-only for an unpassed deposit
        ' with field 18 "Y".
        If texti = 10 Or texti = 11 Or texti = 13 Or texti = 14 Then
            If isDeposit = True And textbox(18).Text = "Y" And isPassedDeposit = False Then
                keyascii = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Normalises and checks the field at texti when it is left. texterr is returned True to reject
    ''' the value. textleave is set False whenever the user is told of a problem, so
    ''' TextBox_TextChanged will not act on the bad value.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_validating-" & texti & " | "
        texterr = False
        textleave = True
        Dim flag1 As Boolean
        Dim i As Integer
        Dim totaldamt As Double
        Select Case texti
            Case 0

                ' "0", "d" and "D" count as an empty invoice number, and an empty number is
                ' accepted without any lookup.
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
                'if it is not nothing, then check if records exists

                'check blank
                If textbox(0).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("發票編號: " & textbox(0).Text & " 不能有空白存在")
                    Exit Sub
                End If

                ' Upper-casing before the search means "a001" matches a stored "A001".
                textbox(texti).Text = StrConv(textbox(texti).Text, vbUpperCase)


                ' A new invoice needs no lookup. For an existing one the number must be in seldt1,
                ' and a match also moves rowIndex so the up and down buttons continue from that
                ' invoice.
                If newflag = True Then
                    status.Text = ""
                Else
                    Dim ckstr1 As String
                    ckstr1 = textbox(0).Text
                    ckstr1 = ckstr1.Replace(" ", "")

                    flag1 = False
                    ' With an empty seldt1, selmaxrow1 is -1, so the loop does not run and the
                    ' number is reported as missing.
                    For i = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(i).Item(1)) Then
                            flag1 = True
                            rowIndex = i
                            Exit For
                        End If
                    Next
                    If flag1 = False Then
                        texterr = True
                        textleave = False
                        MsgBox("發票編號: " & textbox(0).Text & " 不存在")
                    End If
                    status.Text = ""
                End If


            Case 7

                ' Clearing a payment code also hides and zeroes the cash box two fields on (9, 12
                ' or 15), clears its description label and recalculates the remaining amount.
                If textbox(texti).Text = "" Then
                    textbox(texti + 2).Visible = False
                    textbox(texti + 2).Text = "0.00"
                    Label7a.Text = ""
                    calremaindamt(totaldamt)
                    Exit Sub
                End If
                'leave if spaces
                If textbox(texti).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("付款編號: " & textbox(texti).Text & " 不能有空白存在")
                    Exit Sub
                End If

                'change to upper case

                textbox(texti).Text = StrConv(textbox(texti).Text, vbUpperCase)

                'check if exists
                flag1 = False
                ' Searches the payment-method table seldt7 (loaded by ComboBox_GotFocus) by code
                ' in column 0. On a match, i stays at the matching row, which the branch below
                ' reads.
                For i = 0 To selmaxrow7
                    If Trim(textbox(texti).Text) = Trim(seldt7.Rows(i).Item(0)) Then
                        flag1 = True
                        Exit For
                    End If
                Next
                If flag1 = False Then
                    ' An unknown code is only rejected outside enquiry mode. In enquiry mode the
                    ' message still shows, but the value stands.
                    If enquiry = False Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("付款編號: " & textbox(texti).Text & " 不存在")
                Else
                    ' Column 3 of the payment method gives the label text. Only the code equal to
                    ' defaultpaycash shows the extra box two fields on; any other code hides it
                    ' and resets it to "0.00".
                    If Not IsDBNull(seldt7.Rows(i).Item(3)) Then
                        Label7a.Text = seldt7.Rows(i).Item(3)
                        If Trim(textbox(texti).Text) = defaultpaycash Then
                            textbox(texti + 2).Visible = True
                        Else
                            textbox(texti + 2).Visible = False
                            textbox(texti + 2).Text = "0.00"
                        End If
                    Else
                        Label7a.Text = ""
                    End If
                    ' The remaining amount is recalculated after every accepted code, because the
                    ' cash box may just have been hidden and zeroed.
                    calremaindamt(totaldamt)
                End If
            ' Same steps as field 7, for the second payment code with Label10a and cash box 12.
            Case 10

                If textbox(texti).Text = "" Then
                    textbox(texti + 2).Visible = False
                    textbox(texti + 2).Text = "0.00"
                    Label10a.Text = ""
                    calremaindamt(totaldamt)
                    Exit Sub
                End If
                'leave if spaces
                If textbox(texti).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("付款編號: " & textbox(texti).Text & " 不能有空白存在")
                    Exit Sub
                End If
                'change to upper case

                textbox(texti).Text = StrConv(textbox(texti).Text, vbUpperCase)


                'check if exists
                flag1 = False
                For i = 0 To selmaxrow7
                    If Trim(textbox(texti).Text) = Trim(seldt7.Rows(i).Item(0)) Then
                        flag1 = True
                        Exit For
                    End If
                Next
                If flag1 = False Then
                    If enquiry = False Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("付款編號: " & textbox(texti).Text & " 不存在")
                Else
                    If Not IsDBNull(seldt7.Rows(i).Item(3)) Then
                        Label10a.Text = seldt7.Rows(i).Item(3)
                        If Trim(textbox(texti).Text) = defaultpaycash Then
                            textbox(texti + 2).Visible = True
                        Else
                            textbox(texti + 2).Visible = False
                            textbox(texti + 2).Text = "0.00"
                        End If
                    Else
                        Label10a.Text = ""
                    End If
                    calremaindamt(totaldamt)
                End If
            ' Same steps again, for the third payment code with Label13a and cash box 15.
            Case 13

                If textbox(texti).Text = "" Then
                    textbox(texti + 2).Visible = False
                    textbox(texti + 2).Text = "0.00"
                    Label13a.Text = ""
                    calremaindamt(totaldamt)
                    Exit Sub
                End If
                'leave if spaces
                If textbox(texti).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("付款編號: " & textbox(texti).Text & " 不能有空白存在")
                    Exit Sub
                End If


                'change to upper case
                textbox(texti).Text = StrConv(textbox(texti).Text, vbUpperCase)

                'check if exists
                flag1 = False
                For i = 0 To selmaxrow7
                    If Trim(textbox(texti).Text) = Trim(seldt7.Rows(i).Item(0)) Then
                        flag1 = True
                        Exit For
                    End If
                Next
                If flag1 = False Then
                    If enquiry = False Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("付款編號: " & textbox(texti).Text & " 不存在")
                Else
                    If Not IsDBNull(seldt7.Rows(i).Item(3)) Then
                        Label13a.Text = seldt7.Rows(i).Item(3)
                        If Trim(textbox(texti).Text) = defaultpaycash Then
                            textbox(texti + 2).Visible = True
                        Else
                            textbox(texti + 2).Visible = False
                            textbox(texti + 2).Text = "0.00"
                        End If
                    Else
                        Label13a.Text = ""
                    End If
                    calremaindamt(totaldamt)
                End If


            ' Numeric fields are reformatted using the display mask of their dictionary field,
            ' found through tableno1FldNo.
            Case 3, 4, 5, 6, 8, 9, 11, 12, 14, 15
                'to convert empty amount to 0
                If texti = 8 Or texti = 11 Or texti = 14 Then
                    If textbox(texti - 1).Text = "" Then
                        textbox(texti).Text = "0"
                    End If
                End If
                'format
                If Trim(textbox(texti).Text) <> "" Then
                    If DictItem(tableno1).DfldMask(tableno1FldNo(texti)) <> "" Then
                        textbox(texti).Text = Format(CDbl(textbox(texti).Text), DictItem(tableno1).DfldMask(tableno1FldNo(texti)))
                    Else
                        textbox(texti).Text = CStr(CDbl(textbox(texti).Text))
                    End If
                Else
                    ' A blank field is filled with zero in the field's mask.
                    textbox(texti).Text = Format(0, DictItem(tableno1).DfldMask(tableno1FldNo(texti)))
                End If
                ' Only the three payment amounts change the remaining balance, so only they
                ' trigger calremaindamt.
                If texti = 8 Or texti = 11 Or texti = 14 Then
                    calremaindamt(totaldamt)
                End If

            ' Looks up a remark code in remark1. If column 3 of the first matching row is not
            ' empty, that text replaces the code in the field.
            Case 16

                If textbox(texti).Text = "" Then
                    Exit Sub
                End If
                Dim com1 As String
                'change to upper case
                com1 = Trim(textbox(texti).Text)
                com1 = StrConv(com1, vbUpperCase)
                seldt16.Clear()
                ' Backslashes are doubled and single quotes doubled before the code is put into
                ' the SQL text, so O'K\1 is sent as O''K\\1.
                selsqlstr16 = "SELECT * from remark1 " & "where remark1_code = '" & Replace(Replace(com1, "\", "\\"), "'", "''") & "' order by remark1_code "
                opensqldbase(selsqlstr16, seldt16, seldbopenrst16)
                ' seldbopenrst16 above zero is treated as a match, and row 0 is read.
                If seldbopenrst16 > 0 Then
                    If Not IsDBNull(seldt16.Rows(0).Item(3)) Then
                        If Not seldt16.Rows(0).Item(3) = "" Then
                            textbox(texti).Text = seldt16.Rows(0).Item(3)
                            ' Puts the caret after the inserted remark and keeps focus in the
                            ' field.
                            textbox(texti).Select(textbox(texti).Text.Length, 0)
                            textbox(texti).Focus()
                        End If
                    End If
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Leaving a field acts on it only if Enter or validation set textleave. TextBox_TextChanged
    ''' then does the work.
    ''' </summary>
    Private Sub TextBox_LostFocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_lostfocus-" & texti & " | "
        If textleave = True Then
            TextBox_TextChanged()
        End If
    End Sub
    ''' <summary>
    ''' Acts once on a field that is being left, keyed by texti.
    ''' </summary>
    Private Sub TextBox_TextChanged()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_textchanged-" & texti & " | "
        If textleave = True Then

            ' Clearing the flag first stops a second call, from LostFocus after Validating or from
            ' a later event, from repeating the work.
            textleave = False

            Select Case texti

                ' A valid invoice number loads the invoice. texti is set back to 0 afterwards
                ' because read_rec may have changed it.
                Case 0
                    If texterr = False Then
                        read_rec()

                        texti = 0

                    End If
                Case 4
                    caltotamt()

                ' Payment codes and the remark are validated again on leave, so labels, cash boxes
                ' and the remaining amount follow the final text.
                Case 7, 10, 13
                    TextBox_Validating(texterr)
                Case 16
                    TextBox_Validating(texterr)
            End Select

        End If

    End Sub
    ''' <summary>
    ''' Marks that the list was opened. ComboBox_GotFocus clears the same flag after refilling a
    ''' list.
    ''' </summary>
    Private Sub ComboBox_DropDown()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_dropdown-" & texti & " | "
        ChoiceKey = True
    End Sub
    ''' <summary>
    ''' Refills the ComboBox of field texti from the database each time it gets focus, so the list
    ''' reflects current rows. It also refreshes the shared tables that TextBox_Validating searches.
    ''' </summary>
    Private Sub ComboBox_GotFocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_gotfocus-" & texti & " | "
        Dim combostr1, combostr2 As String
        Dim m, i, j As Integer
        Select Case texti
            Case 0
                ' In normal mode the invoice list for shopno is reloaded and selmaxrow1 updated.
                ' When hinv is set, the rows already in seldt1 are reused.
                If hinv = False Then
                    seldt1.Clear()
                    selsqlstr1 = "SELECT * FROM invd1 where shop = '" & Replace(Replace(shopno, "\", "\\"), "'", "''") & "' order by shop, inv_no "
                    opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                    selmaxrow1 = seldt1.Rows.Count - 1
                End If

                ComboBox(texti).Items.Clear()

                ' Item 0 is a column heading row, with Hold and deposit headings added only when
                ' those columns are shown below.
                combostr1 = "零售發票    日期               金額 付款方式       "
                If isHoldInv = True And hinv = False Then
                    combostr1 = combostr1 + " Hold"
                End If
                If isDeposit = True And hinv = False Then
                    combostr1 = combostr1 + " 訂金"
                End If
                ComboBox(texti).Items.Add(combostr1)

                For j = 0 To selmaxrow1

                    If hinv = True Then
                        ' With hinv set, invoices more than hinvperiod months before todate1 are
                        ' left out. A January invoice against an April todate1 gives DateDiff 3,
                        ' so it is skipped when hinvperiod is 2.
                        m = DateDiff(DateInterval.Month, seldt1.Rows(j).Item(4), todate1)
                        If m > hinvperiod Then
                            Continue For
                        End If
                    End If

                    ' Each line is built from the invoice number (column 1), date (column 4) and
                    ' amount (column 23), passed through FormatString with the L10 and R12 codes.
                    combostr1 = FormatString(seldt1.Rows(j).Item(1), "L10")
                    tempdate = seldt1.Rows(j).Item(4)
                    Formatdate2(tempdate)
                    combostr2 = FormatString(tempdate, "L10")
                    combostr1 = combostr1 & "  " & combostr2

                    ' The amount is formatted with "#,###,##0.00", so 1234.5 shows as "1,234.50"
                    ' and 0 as "0.00".
                    combostr2 = seldt1.Rows(j).Item(23)
                    combostr2 = Format(CDbl(combostr2), "#,###,##0.00")
                    combostr2 = FormatString(combostr2, "R12")
                    combostr1 = combostr1 & " " & combostr2

                    ' Up to three payment codes (columns 8, 12 and 16) are added, each trimmed and
                    ' skipped when null or empty.
                    If Not IsDBNull(seldt1.Rows(j).Item(8)) Then
                        If Not seldt1.Rows(j).Item(8) = "" Then
                            combostr2 = seldt1.Rows(j).Item(8)
                            combostr2 = Trim(combostr2)
                            combostr1 = combostr1 & " " & combostr2
                        End If
                    End If
                    If Not IsDBNull(seldt1.Rows(j).Item(12)) Then
                        If Not seldt1.Rows(j).Item(12) = "" Then
                            combostr2 = seldt1.Rows(j).Item(12)
                            combostr2 = Trim(combostr2)
                            combostr1 = combostr1 & " " & combostr2
                        End If
                    End If
                    If Not IsDBNull(seldt1.Rows(j).Item(16)) Then
                        If Not seldt1.Rows(j).Item(16) = "" Then
                            combostr2 = seldt1.Rows(j).Item(16)
                            combostr2 = Trim(combostr2)
                            combostr1 = combostr1 & " " & combostr2
                        End If
                    End If

                    ' The whole line so far goes through FormatString with L51 before the optional
                    ' Hold (column 25) and deposit (column 26) flags are added.
                    combostr1 = FormatString(combostr1, "L51")

                    ' These flag columns appear only in normal mode, matching the heading built
                    ' above.
                    If isHoldInv = True And hinv = False Then
                        If Not IsDBNull(seldt1.Rows(j).Item(25)) Then
                            combostr2 = seldt1.Rows(j).Item(25)
                            combostr2 = FormatString(combostr2, "L4")
                            combostr1 = combostr1 & " " & combostr2
                        End If
                    End If

                    If isDeposit = True And hinv = False Then
                        If Not IsDBNull(seldt1.Rows(j).Item(26)) Then
                            combostr2 = seldt1.Rows(j).Item(26)
                            combostr2 = FormatString(combostr2, "L4")
                            combostr1 = combostr1 & " " & combostr2
                        End If
                    End If

                    ComboBox(texti).Items.Add(combostr1)
                Next
                ChoiceKey = False

            ' Loads all payment methods into seldt7 and lists code (column 0) with description
            ' (column 3). Fields 10 and 13 repeat the same load, so every payment field shares one
            ' table.
            Case 7
                selsqlstr7 = "SELECT * FROM paymeth order by paymeth_code "
                opensqldbase(selsqlstr7, seldt7, seldbopenrst7)
                selmaxrow7 = seldt7.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For j = 0 To selmaxrow7
                    combostr1 = FormatString(seldt7.Rows(j).Item(0), "L10")
                    If Not IsDBNull(seldt7.Rows(j).Item(3)) Then
                        combostr2 = seldt7.Rows(j).Item(3)
                        combostr2 = FormatString(combostr2, "L40")
                        combostr1 = combostr1 & " " & combostr2
                    End If
                    ComboBox(texti).Items.Add(combostr1)
                Next
                ChoiceKey = False
            Case 10
                selsqlstr7 = "SELECT * FROM paymeth order by paymeth_code "
                opensqldbase(selsqlstr7, seldt7, seldbopenrst7)
                selmaxrow7 = seldt7.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For j = 0 To selmaxrow7
                    combostr1 = FormatString(seldt7.Rows(j).Item(0), "L10")
                    If Not IsDBNull(seldt7.Rows(j).Item(3)) Then
                        combostr2 = seldt7.Rows(j).Item(3)
                        combostr2 = FormatString(combostr2, "L40")
                        combostr1 = combostr1 & " " & combostr2
                    End If
                    ComboBox(texti).Items.Add(combostr1)
                Next
                ChoiceKey = False
            Case 13
                selsqlstr7 = "SELECT * FROM paymeth order by paymeth_code "
                opensqldbase(selsqlstr7, seldt7, seldbopenrst7)
                selmaxrow7 = seldt7.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For j = 0 To selmaxrow7
                    combostr1 = FormatString(seldt7.Rows(j).Item(0), "L10")
                    If Not IsDBNull(seldt7.Rows(j).Item(3)) Then
                        combostr2 = seldt7.Rows(j).Item(3)
                        combostr2 = FormatString(combostr2, "L40")
                        combostr1 = combostr1 & " " & combostr2
                    End If
                    ComboBox(texti).Items.Add(combostr1)
                Next
                ChoiceKey = False


            ' Loads all remark1 rows into seldt16 and lists code (column 0) with text (column 3),
            ' skipping the text when it is null.
            Case 16
                selsqlstr16 = "SELECT * FROM remark1 order by remark1_code "
                opensqldbase(selsqlstr16, seldt16, seldbopenrst16)
                selmaxrow16 = seldt16.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For j = 0 To selmaxrow16
                    combostr1 = FormatString(seldt16.Rows(j).Item(0), "L10")
                    If Not IsDBNull(seldt16.Rows(j).Item(3)) Then
                        combostr2 = seldt16.Rows(j).Item(3)
                        combostr2 = FormatString(combostr2, "L40")
                        combostr1 = combostr1 & " " & combostr2
                    End If
                    ComboBox(texti).Items.Add(combostr1)
                Next
                ChoiceKey = False
        End Select
    End Sub
#End Region

End Class
