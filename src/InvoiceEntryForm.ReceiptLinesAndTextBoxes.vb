' Builds the printed receipt for one invoice, line by line, and routes the edit events of the
' form's numbered text boxes to shared handlers. Rpt_DataProcess reads the header row at
' _recordIndex in _invoiceHeaderTable and every row of _invoiceItemTable. It formats each line in
' TMPLINE1/TMPLINE2 and passes it to print1.prlineRtn, so the order of those calls is the printed
' layout. Payment codes are looked up in the paymeth table through the shared seldt7 buffer, which
' is refilled with the full method list at the end. Each text box handler stores its box index in
' texti before calling the common TextBox_ routine, which uses that index to know which box fired.
Imports System
Imports Microsoft.VisualBasic
Imports MySql.Data.MySqlClient
Imports Microsoft.Win32
Imports System.Drawing.Printing
Partial Public Class InvoiceEntryForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints in this order: shop header, optional order banner, invoice number and time, item
    ''' table, totals, up to three payment lines, remarks and footer. Header fields come from row
    ''' _recordIndex, so that index must point at the invoice being printed. Every row of
    ''' _invoiceItemTable is printed. Fields are read by column position, so reordering the columns
    ''' of either table shifts what every line shows.
    ''' </summary>
    Private Sub Rpt_DataProcess()
        ' Dir returns an empty string when the file is missing. Four blank lines are left above
        ' the company name only when invlogo.jpg exists in the database folder; otherwise one is
        ' left.
        If Dir(Init1.dbPath1 & "invlogo.jpg") <> "" Then
            print1.prlineRtn("")
            print1.prlineRtn("")
            print1.prlineRtn("")
            print1.prlineRtn("")
        Else
            print1.prlineRtn("")
        End If


        ' Both company name lines are printed unconditionally, unlike the three address lines
        ' below, which are skipped when empty.
        TMPLINE1 = Init1.coname1
        print1.CentreStr(TMPLINE1)
        print1.prlineRtn(TMPLINE1)

        TMPLINE1 = Init1.coname2
        print1.CentreStr(TMPLINE1)
        print1.prlineRtn(TMPLINE1)


        print1.prlineRtn("")
        If Init1.shopadd1 <> "" Then
            TMPLINE1 = Init1.shopadd1
            print1.CentreStr(TMPLINE1)
            print1.prlineRtn(TMPLINE1)
        End If
        If Init1.shopadd2 <> "" Then
            TMPLINE1 = Init1.shopadd2
            print1.CentreStr(TMPLINE1)
            print1.prlineRtn(TMPLINE1)
        End If
        If Init1.shopadd3 <> "" Then
            TMPLINE1 = Init1.shopadd3
            print1.CentreStr(TMPLINE1)
            print1.prlineRtn(TMPLINE1)
        End If

        ' The telephone line is not centred and is printed even when shoptel is empty, leaving
        ' just the label.
        TMPLINE1 = "Tel : " & Init1.shoptel
        print1.prlineRtn(TMPLINE1)

        print1.prlineRtn("")

        ' The order banner appears when column 26 is "Y" and column 29 is not "Y". A null in
        ' column 29 counts as not "Y" because AndAlso stops before the comparison. Column 26 also
        ' controls the deposit note under the first payment line.
        If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(26)) Then
            If _invoiceHeaderTable.Rows(_recordIndex).Item(26) = "Y" Then
                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(29)) AndAlso _invoiceHeaderTable.Rows(_recordIndex).Item(29) = "Y" Then
                Else
                    TMPLINE1 = "* 訂單 *"
                    print1.CentreStr(TMPLINE1)
                    print1.prlineRtn(TMPLINE1)

                    print1.prlineRtn("")
                End If
            End If
        End If


        ' The invoice number and date share one line, separated by a single space. date1.tempdate
        ' is set before Formatdate2 is called on it.
        TMPLINE1 = "發票編號 : " & _invoiceHeaderTable.Rows(_recordIndex).Item(1)
        date1.tempdate = _invoiceHeaderTable.Rows(_recordIndex).Item(4)
        TMPLINE2 = date1.Formatdate2(date1.tempdate)
        TMPLINE2 = "日期 : " & TMPLINE2
        TMPLINE1 = TMPLINE1 & Space(1) & TMPLINE2
        print1.prlineRtn(TMPLINE1)

        date1.temptime = _invoiceHeaderTable.Rows(_recordIndex).Item(5)
        TMPLINE2 = date1.FormatTime2(date1.temptime)
        ' The 22 leading spaces indent the time to the right instead of starting it at the left
        ' margin.
        TMPLINE1 = Space(22) & "時間 : " & TMPLINE2
        print1.prlineRtn(TMPLINE1)
        print1.prlineRtn("")

        ' The header widths 7+1+10+1+6+1+12 add up to 38 characters. That matches each item row
        ' below (7+1+9+1+7+2+11) and each total line (27+11). Columns stay aligned only if these
        ' widths change together.
        TMPLINE2 = "數量"
        TMPLINE2 = print1.FormatString(TMPLINE2, "L7")
        TMPLINE1 = TMPLINE2
        TMPLINE2 = "單價"
        TMPLINE2 = print1.FormatString(TMPLINE2, "R10")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2

        TMPLINE2 = "折扣%"
        TMPLINE2 = print1.FormatString(TMPLINE2, "R6")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2

        TMPLINE2 = "金額"
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2
        print1.prlineRtn(TMPLINE1)
        ' The dotted rule spans print1.pagewidth rather than the 38-character table width.
        TMPLINE1 = New String(".", print1.pagewidth)
        print1.prlineRtn(TMPLINE1)

        ' Each item prints a numeric row. If column 5 is not null, a description line padded to 40
        ' characters follows it.
        For i As Integer = 0 To _invoiceItemTable.Rows.Count - 1
            TMPLINE1 = ""
            If Not IsDBNull(_invoiceItemTable.Rows(i).Item(6)) Then
                ' The quantity in column 6 is shown as a whole number with thousands separators,
                ' so 1200 becomes "1,200". A null leaves the 7-wide column blank.
                TMPLINE2 = Format(_invoiceItemTable.Rows(i).Item(6), "###,##0")
            Else
                TMPLINE2 = ""
            End If
            TMPLINE2 = print1.FormatString(TMPLINE2, "R7")
            TMPLINE1 = TMPLINE1 & TMPLINE2

            If Not IsDBNull(_invoiceItemTable.Rows(i).Item(7)) Then
                ' A unit price of zero is blanked as well as a null one, so zero-priced items show
                ' no price.
                TMPLINE2 = Format(_invoiceItemTable.Rows(i).Item(7), "###,##0.0")
                If _invoiceItemTable.Rows(i).Item(7) = 0 Then
                    TMPLINE2 = ""
                End If
            Else
                TMPLINE2 = ""
            End If
            TMPLINE2 = print1.FormatString(TMPLINE2, "R9")
            TMPLINE1 = TMPLINE1 & " " & TMPLINE2

            ' The discount column defaults to 7 spaces, the width of a 6-wide value plus "%". Rows
            ' without a discount therefore keep the amount column aligned.
            TMPLINE2 = Space(7)
            If Not IsDBNull(_invoiceItemTable.Rows(i).Item(10)) Then
                ' The printed figure is the stored value minus 100. For example, 90 prints "-10%",
                ' 100 prints "0%", and 92.5 (not whole) prints "-7.50%". A stored zero means no
                ' discount and stays blank.
                If Not (_invoiceItemTable.Rows(i).Item(10) = 0) Then
                    If _invoiceItemTable.Rows(i).Item(10) = Int(_invoiceItemTable.Rows(i).Item(10)) Then
                        TMPLINE2 = Format(_invoiceItemTable.Rows(i).Item(10) - 100, "##0")
                    Else
                        TMPLINE2 = Format(_invoiceItemTable.Rows(i).Item(10) - 100, "#0.00")
                    End If
                    TMPLINE2 = print1.FormatString(TMPLINE2, "R6")
                    TMPLINE2 = TMPLINE2 & "%"
                End If
            End If
            TMPLINE1 = TMPLINE1 & " " & TMPLINE2

            If Not IsDBNull(_invoiceItemTable.Rows(i).Item(11)) Then
                ' The line amount in column 11 has one decimal place, so 1234.5 prints as
                ' "1,234.5" right-aligned in 11 characters.
                TMPLINE2 = Format(_invoiceItemTable.Rows(i).Item(11), "#,###,##0.0")
            Else
                TMPLINE2 = ""
            End If
            TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
            TMPLINE1 = TMPLINE1 & "  " & TMPLINE2
            print1.prlineRtn(TMPLINE1)

            If Not IsDBNull(_invoiceItemTable.Rows(i).Item(5)) Then
                TMPLINE2 = _invoiceItemTable.Rows(i).Item(5)
                TMPLINE2 = print1.FormatString(TMPLINE2, "L40")
                TMPLINE1 = TMPLINE2
                print1.prlineRtn(TMPLINE1)
            End If

            ' A blank line separates items but is skipped after the last one, because a blank line
            ' is printed after the loop anyway.
            If i <> _invoiceItemTable.Rows.Count - 1 Then
                print1.prlineRtn("")
            End If

        Next


        print1.prlineRtn("")

        ' The label is padded to 27 and the amount right-aligned in 11. This places the figure
        ' under the item amount column.
        TMPLINE1 = "總金額   : "
        TMPLINE1 = print1.FormatString(TMPLINE1, "L27")


        ' Column 22 supplies the invoice total. A null prints the label with a blank amount.
        If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(22)) Then
            TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(22), "#,###,##0.0")
        Else
            TMPLINE2 = ""
        End If
        TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
        TMPLINE1 = TMPLINE1 & TMPLINE2
        print1.prlineRtn(TMPLINE1)

        ' The whole-invoice discount in column 21 uses the same minus-100 rule as item discounts.
        ' For example, 95 prints " -5%" padded to 8, then ": ", then column 23's amount. Zero or
        ' null prints no discount line at all.
        If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(21)) Then
            If Not (_invoiceHeaderTable.Rows(_recordIndex).Item(21) = 0) Then
                TMPLINE1 = ""
                If _invoiceHeaderTable.Rows(_recordIndex).Item(21) = Int(_invoiceHeaderTable.Rows(_recordIndex).Item(21)) Then
                    TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(21) - 100, "##0") & "%"
                Else
                    TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(21) - 100, "#0.00") & "%"
                End If

                TMPLINE2 = Space(1) & print1.FormatString(TMPLINE2, "L8") & ": "
                TMPLINE1 = print1.FormatString(TMPLINE2, "L27")


                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(23)) Then
                    TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(23), "#,###,##0.0")
                Else
                    TMPLINE2 = ""
                End If
                TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
                TMPLINE1 = TMPLINE1 & TMPLINE2
                print1.prlineRtn(TMPLINE1)

            End If
        End If

        print1.prlineRtn("")

        'paycode
        Dim paycodevar As String = ""
        ' First payment slot: code in column 8, amount in column 9, change in column 10. The two
        ' following blocks repeat this for columns 12–14 and 16–18, without the deposit note.
        If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(8)) Then
            paycodevar = _invoiceHeaderTable.Rows(_recordIndex).Item(8)
        End If


        ' seldt7 is shared scratch storage, cleared before each query. The code is replaced by
        ' column 3 of the paymeth match only when exactly one row comes back with a non-null name;
        ' otherwise the raw code is printed.
        If Not paycodevar = "" Then
            seldt7.Clear()
            selsqlstr7 = "SELECT * from paymeth where paymeth_code = '" & MySqlHelper.EscapeString(paycodevar) & "' order by paymeth_code "
            Init1.opensqldbase(selsqlstr7, seldt7, seldbopenrst7)
            If seldt7.Rows.Count = 1 Then
                If Not IsDBNull(seldt7.Rows(0).Item(3)) Then
                    paycodevar = seldt7.Rows(0).Item(3)
                End If
            End If

            ' The choice between the cash layout and the named-method layout compares the stored
            ' code, not the looked-up name, against defaultpaycash.
            If _invoiceHeaderTable.Rows(_recordIndex).Item(8) = defaultpaycash Then
                TMPLINE1 = "現金付款 : "
                TMPLINE1 = print1.FormatString(TMPLINE1, "L27")
                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(9)) Then
                    TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(9), "#,###,##0.0")
                Else
                    TMPLINE2 = ""
                End If
                TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
                TMPLINE1 = TMPLINE1 & TMPLINE2
                print1.prlineRtn(TMPLINE1)

                ' When column 26 is "Y", a deposit note follows the paid amount, e.g. "(訂金 " plus
                ' the formatted date from column 27 plus ")". With a null date it is just "(訂金)".
                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(26)) Then
                    If _invoiceHeaderTable.Rows(_recordIndex).Item(26) = "Y" Then
                        TMPLINE1 = "(訂金"
                        If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(27)) Then
                            TMPLINE2 = date1.Formatdate2(_invoiceHeaderTable.Rows(_recordIndex).Item(27))
                            TMPLINE1 = TMPLINE1 & Space(1) & TMPLINE2
                        End If
                        TMPLINE1 = TMPLINE1 & ")"
                        print1.prlineRtn(TMPLINE1)
                    End If
                End If

                ' The change label is built up front but printed only when column 10 is non-null
                ' and non-zero. An exact cash payment therefore shows no change line.
                TMPLINE1 = "現金找續 : "
                TMPLINE1 = print1.FormatString(TMPLINE1, "L27")

                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(10)) Then
                    If Not (_invoiceHeaderTable.Rows(_recordIndex).Item(10) = 0) Then
                        TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(10), "#,###,##0.0")
                        TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
                        TMPLINE1 = TMPLINE1 & TMPLINE2
                        print1.prlineRtn(TMPLINE1)
                    End If
                End If

            Else
                ' Non-cash slots print the trimmed method name after the label. The label and name
                ' together are then padded to 27 before the amount is appended.
                TMPLINE1 = "付款     : " & Trim(paycodevar)
                TMPLINE1 = print1.FormatString(TMPLINE1, "L27")
                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(9)) Then
                    TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(9), "#,###,##0.0")
                Else
                    TMPLINE2 = ""
                End If
                TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
                TMPLINE1 = TMPLINE1 & TMPLINE2
                print1.prlineRtn(TMPLINE1)

                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(26)) Then
                    If _invoiceHeaderTable.Rows(_recordIndex).Item(26) = "Y" Then
                        TMPLINE1 = "(訂金"
                        If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(27)) Then
                            TMPLINE2 = date1.Formatdate2(_invoiceHeaderTable.Rows(_recordIndex).Item(27))
                            TMPLINE1 = TMPLINE1 & Space(1) & TMPLINE2
                        End If
                        TMPLINE1 = TMPLINE1 & ")"
                        print1.prlineRtn(TMPLINE1)
                    End If
                End If

            End If


        End If

        ' paycodevar is reset so the second slot does not reuse the first slot's name. A null or
        ' empty code in column 12 skips the whole block.
        paycodevar = ""
        If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(12)) Then
            paycodevar = _invoiceHeaderTable.Rows(_recordIndex).Item(12)
        End If
        If Not paycodevar = "" Then
            seldt7.Clear()
            selsqlstr7 = "SELECT * from paymeth where paymeth_code = '" & MySqlHelper.EscapeString(paycodevar) & "' order by paymeth_code "
            Init1.opensqldbase(selsqlstr7, seldt7, seldbopenrst7)
            If seldt7.Rows.Count = 1 Then
                If Not IsDBNull(seldt7.Rows(0).Item(3)) Then
                    paycodevar = seldt7.Rows(0).Item(3)
                End If
            End If

            ' The second slot has the same cash and non-cash layouts as the first, but never
            ' prints a deposit note.
            If _invoiceHeaderTable.Rows(_recordIndex).Item(12) = defaultpaycash Then
                TMPLINE1 = "現金付款 : "
                TMPLINE1 = print1.FormatString(TMPLINE1, "L27")
                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(13)) Then
                    TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(13), "#,###,##0.0")
                Else
                    TMPLINE2 = ""
                End If
                TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
                TMPLINE1 = TMPLINE1 & TMPLINE2
                print1.prlineRtn(TMPLINE1)

                TMPLINE1 = "現金找續 : "
                TMPLINE1 = print1.FormatString(TMPLINE1, "L27")
                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(14)) Then
                    If Not (_invoiceHeaderTable.Rows(_recordIndex).Item(14) = 0) Then
                        TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(14), "#,###,##0.0")
                        TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
                        TMPLINE1 = TMPLINE1 & TMPLINE2
                        print1.prlineRtn(TMPLINE1)
                    End If
                End If

            Else
                TMPLINE1 = "付款     : " & Trim(paycodevar)
                TMPLINE1 = print1.FormatString(TMPLINE1, "L27")
                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(13)) Then
                    TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(13), "#,###,##0.0")
                Else
                    TMPLINE2 = ""
                End If
                TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
                TMPLINE1 = TMPLINE1 & TMPLINE2
                print1.prlineRtn(TMPLINE1)
            End If


        End If

        ' The third slot repeats the same steps with columns 16, 17 and 18.
        paycodevar = ""
        If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(16)) Then
            paycodevar = _invoiceHeaderTable.Rows(_recordIndex).Item(16)
        End If
        If Not paycodevar = "" Then
            seldt7.Clear()
            selsqlstr7 = "SELECT * from paymeth where paymeth_code = '" & MySqlHelper.EscapeString(paycodevar) & "' order by paymeth_code "
            Init1.opensqldbase(selsqlstr7, seldt7, seldbopenrst7)
            If seldt7.Rows.Count = 1 Then
                If Not IsDBNull(seldt7.Rows(0).Item(3)) Then
                    paycodevar = seldt7.Rows(0).Item(3)
                End If
            End If

            If _invoiceHeaderTable.Rows(_recordIndex).Item(16) = defaultpaycash Then
                TMPLINE1 = "現金付款 : "
                TMPLINE1 = print1.FormatString(TMPLINE1, "L27")
                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(17)) Then
                    TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(17), "#,###,##0.0")
                Else
                    TMPLINE2 = ""
                End If
                TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
                TMPLINE1 = TMPLINE1 & TMPLINE2
                print1.prlineRtn(TMPLINE1)

                TMPLINE1 = "現金找續 : "
                TMPLINE1 = print1.FormatString(TMPLINE1, "L27")
                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(18)) Then
                    If Not (_invoiceHeaderTable.Rows(_recordIndex).Item(18) = 0) Then
                        TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(18), "#,###,##0.0")
                        TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
                        TMPLINE1 = TMPLINE1 & TMPLINE2
                        print1.prlineRtn(TMPLINE1)
                    End If
                End If

            Else
                TMPLINE1 = "付款     : " & Trim(paycodevar)
                TMPLINE1 = print1.FormatString(TMPLINE1, "L27")
                If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(17)) Then
                    TMPLINE2 = Format(_invoiceHeaderTable.Rows(_recordIndex).Item(17), "#,###,##0.0")
                Else
                    TMPLINE2 = ""
                End If
                TMPLINE2 = print1.FormatString(TMPLINE2, "R11")
                TMPLINE1 = TMPLINE1 & TMPLINE2
                print1.prlineRtn(TMPLINE1)
            End If


        End If


        print1.prlineRtn("")
        ' Remarks from column 24 print only when non-empty. The first 40-wide piece follows the
        ' label. A second line starting at character index 40 is added only when the text is
        ' longer than 40. No third line is printed.
        TMPLINE1 = "備註: "
        If Not IsDBNull(_invoiceHeaderTable.Rows(_recordIndex).Item(24)) Then
            If Not _invoiceHeaderTable.Rows(_recordIndex).Item(24) = "" Then
                TMPLINE2 = _invoiceHeaderTable.Rows(_recordIndex).Item(24)
                TMPLINE2 = print1.FormatString(TMPLINE2, "L40")
                TMPLINE1 = TMPLINE1 & TMPLINE2
                print1.prlineRtn(TMPLINE1)

                If _invoiceHeaderTable.Rows(_recordIndex).Item(24).length > 40 Then
                    TMPLINE2 = _invoiceHeaderTable.Rows(_recordIndex).Item(24).substring(40)
                    TMPLINE2 = print1.FormatString(TMPLINE2, "L40")
                    ' A continuation that is only spaces is not printed.
                    If Not Trim(TMPLINE2) = "" Then
                        print1.prlineRtn(TMPLINE2)
                    End If
                End If
            End If
        End If
        print1.prlineRtn("")

        ' The trial banner is printed above the thank-you line only when ProgramRoutines.isTrail
        ' is set.
        If ProgramRoutines.isTrail Then
            TMPLINE1 = "***** Pos5 試用版 *****"
            print1.CentreStr(TMPLINE1)
            print1.prlineRtn(TMPLINE1)
        End If
        TMPLINE1 = "*** 多謝惠顧 ***"
        print1.CentreStr(TMPLINE1)
        print1.prlineRtn(TMPLINE1)

        ' The single-code lookups above overwrote seldt7. It is refilled here with every payment
        ' method ordered by code, and selmaxrow7 is set to the last row index, which is -1 when
        ' the table is empty.
        seldt7.Clear()
        selsqlstr7 = "SELECT * FROM paymeth order by paymeth_code "
        Init1.opensqldbase(selsqlstr7, seldt7, seldbopenrst7)
        selmaxrow7 = seldt7.Rows.Count - 1


    End Sub

    Private Sub Rpt_end()

    End Sub

    Private Sub CurrLv5()

    End Sub

    Private Sub CurrLv4()

    End Sub

    Private Sub CurrLv3()

    End Sub

    Private Sub CurrLv2()

    End Sub

    Private Sub CurrLv1()

    End Sub

    Private Sub ReiniLv5()

    End Sub

    Private Sub ReiniLv4()

    End Sub

    Private Sub ReiniLv3()

    End Sub

    Private Sub ReiniLv2()

    End Sub

    Private Sub ReiniLv1()

    End Sub

    ''' <summary>
    ''' The shared TextBox_ routines receive no sender, so texti is their only way to know which box
    ''' raised the event. A handler for any new box must set texti before calling them.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox0.DoubleClick
        texti = 0
        Call TextBox_DoubleClick()
    End Sub
    Private Sub TextBox0_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        Call TextBox_GotFocus()
    End Sub
    Private Sub TextBox0_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        texti = 0
        ' The key is passed as its KeyCode name, such as "Return", not as a number.
        Call TextBox_KeyDown(eventArgs.KeyCode.ToString)
    End Sub
    Private Sub TextBox0_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        ' Asc turns the typed character into a code for the shared routine. If that routine leaves
        ' it at zero, Handled is set and the character never reaches the box.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        texti = 0
        Call TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub TextBox0_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        ' Cancel starts from the incoming value, so a cancel set earlier is not lost. When the
        ' shared validation sets texterr, focus stays in the box and its whole text is selected
        ' for retyping.
        Dim Cancel As Boolean = eventArgs.Cancel
        texti = 0
        Call TextBox_Validating(texterr)
        If texterr Then
            Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub TextBox0_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        Call TextBox_LostFocus()
    End Sub
    Private Sub TextBox0_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        Call TextBox_TextChanged()
    End Sub
    ''' <summary>
    ''' These handlers repeat the TextBox0 pattern with index 1, so textbox(1) is the box the shared
    ''' routines act on.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.DoubleClick
        texti = 1
        Call TextBox_DoubleClick()
    End Sub
    Private Sub TextBox1_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.GotFocus
        texti = 1
        Call TextBox_GotFocus()
    End Sub
    Private Sub TextBox1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        texti = 1
        Call TextBox_KeyDown(eventArgs.KeyCode.ToString)
    End Sub
    Private Sub TextBox1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        texti = 1
        Call TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Validation for box 1 behaves as for box 0. On error, textbox(1) keeps focus with all its
    ''' text selected.
    ''' </summary>
    Private Sub TextBox1_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        texti = 1
        Call TextBox_Validating(texterr)
        If texterr Then
            Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub TextBox1_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.LostFocus
        texti = 1
        Call TextBox_LostFocus()
    End Sub
    Private Sub TextBox1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.TextChanged
        texti = 1
        Call TextBox_TextChanged()
    End Sub
    ''' <summary>
    ''' The same pattern with index 2. Only double-click, focus and key-down are routed here for
    ''' this box.
    ''' </summary>
    Private Sub TextBox2_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox2.DoubleClick
        texti = 2
        Call TextBox_DoubleClick()
    End Sub
    Private Sub TextBox2_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox2.GotFocus
        texti = 2
        Call TextBox_GotFocus()
    End Sub
    Private Sub TextBox2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        texti = 2
        Call TextBox_KeyDown(eventArgs.KeyCode.ToString)
    End Sub

End Class
