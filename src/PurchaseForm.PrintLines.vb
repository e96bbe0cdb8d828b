Partial Public Class PurchaseForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TMPLINE1 and TMPLINE2 are form-level scratch strings reused by Rpt_DataProcess. TMPLINE1
    ''' builds each printed line, and TMPLINE2 holds only the discount cell of a detail row.
    ''' </summary>
    Dim TMPLINE1, TMPLINE2 As String

    ''' <summary>
    ''' Builds the printed purchase from row _reportIndex of _headerTable and every row of
    ''' _detailTable, laid out as the sales receipt: shop, number and date, vendor, one block per
    ''' line, total and remarks.
    ''' </summary>
    Private Sub Rpt_DataProcess()
        print1.prlineRtn("")
        TMPLINE1 = coname1
        ' Each heading line goes through print1.CentreStr before it is printed. The line that
        ' prints is whatever TMPLINE1 holds after that call.
        print1.CentreStr(TMPLINE1)
        print1.prlineRtn(TMPLINE1)
        TMPLINE1 = coname2
        print1.CentreStr(TMPLINE1)
        print1.prlineRtn(TMPLINE1)
        print1.prlineRtn("")
        TMPLINE1 = "* " & printpgmname & " *"
        print1.CentreStr(TMPLINE1)
        print1.prlineRtn(TMPLINE1)
        print1.prlineRtn("")

        With _headerTable.Rows(_reportIndex)
            ' Header column 1 prints as the purchase number and column 4 as the date, both taken
            ' from the row chosen by _reportIndex.
            print1.prlineRtn("購貨編號 : " & .Item(1) & Space(1) & "日期 : " & Formatdate2(.Item(4)))
            If Not IsDBNull(.Item(6)) Then
                ' The time line prints only when header column 6 holds a value. It is indented 22
                ' spaces.
                print1.prlineRtn(Space(22) & "時間 : " & FormatTime2(.Item(6)))
            End If
            ' The vendor's name comes from the vendor list loaded with the form.
            TMPLINE1 = "供應商   : " & .Item(14)
            ' Every vendor row is scanned with no early exit. Each row whose trimmed column 0
            ' equals the trimmed vendor code appends its column 3, so duplicate codes append
            ' several names and no match leaves only the code. The & "" turns a DBNull code into
            ' an empty string before Trim.
            For Each vendorrow As DataRow In seldt7.Rows
                If Trim(vendorrow.Item(0)) = Trim(.Item(14) & "") Then TMPLINE1 = TMPLINE1 & Space(1) & vendorrow.Item(3)
            Next
            print1.prlineRtn(print1.FormatString(TMPLINE1, "L40"))
        End With
        print1.prlineRtn("")

        ' Column widths 7, 9, 7 and 11 as on the receipt, 38 characters in all.
        TMPLINE1 = print1.FormatString("數量", "L7") & " " & print1.FormatString("單價", "R9") & " " & print1.FormatString("折扣%", "R7") & " " & print1.FormatString("金額", "R12")
        print1.prlineRtn(TMPLINE1)
        ' The dotted rule is exactly print1.pagewidth characters wide.
        print1.prlineRtn(New String(".", print1.pagewidth))

        For i As Integer = 0 To _detailTable.Rows.Count - 1
            With _detailTable.Rows(i)
                ' Detail column 6 is the quantity, printed without decimals; for example, 1234
                ' prints as "1,234", right-aligned in 7 characters.
                TMPLINE1 = print1.FormatString(Format(.Item(6), "###,##0"), "R7")
                TMPLINE1 = TMPLINE1 & " " & print1.FormatString(Format(.Item(7), "###,##0.00"), "R9")
                ' Column 8 is the percentage of the price paid; it prints as the discount, e.g. 90
                ' as -10%, and not at all when 0.
                TMPLINE2 = Space(7)
                ' AndAlso tests for DBNull first, so the comparison with 0 never sees a null
                ' value.
                If Not IsDBNull(.Item(8)) AndAlso .Item(8) <> 0 Then
                    ' For example, 85 gives 85 - 100 = -15, which "#0.##" renders as "-15", padded
                    ' to 6 characters plus "%". That is the same 7 characters as the blank
                    ' Space(7). A value of 112.5 gives "12.5%" with no sign.
                    TMPLINE2 = print1.FormatString(Format(.Item(8) - 100, "#0.##"), "R6") & "%"
                End If
                TMPLINE1 = TMPLINE1 & " " & TMPLINE2
                ' Detail column 9 is the line amount, set off from the discount cell by two
                ' spaces.
                TMPLINE1 = TMPLINE1 & "  " & print1.FormatString(Format(.Item(9), "#,###,##0.00"), "R11")
                print1.prlineRtn(TMPLINE1)
                ' The second line of each block joins detail columns 4 and 5 with one space.
                print1.prlineRtn(print1.FormatString(.Item(4) & Space(1) & .Item(5), "L40"))
                If Not IsDBNull(.Item(10)) Then
                    ' The expiry-date line appears only for rows whose column 10 is not DBNull.
                    print1.prlineRtn("到期日 : " & Formatdate2(.Item(10)))
                End If
            End With
            ' A blank line separates blocks but is not written after the last one, because a blank
            ' line before the total follows the loop anyway.
            If i <> _detailTable.Rows.Count - 1 Then
                print1.prlineRtn("")
            End If
        Next

        print1.prlineRtn("")
        TMPLINE1 = print1.FormatString("總金額   : ", "L27")
        ' The total is header column 9 as stored, not a sum of the detail amounts printed above.
        TMPLINE1 = TMPLINE1 & print1.FormatString(Format(_headerTable.Rows(_reportIndex).Item(9), "#,###,##0.00"), "R11")
        print1.prlineRtn(TMPLINE1)
        print1.prlineRtn("")
        ' Header columns 11 to 13 each give at most one remark line. A null or blank column is
        ' skipped, because & "" makes DBNull an empty string before Trim.
        For i As Integer = 11 To 13
            If Trim(_headerTable.Rows(_reportIndex).Item(i) & "") <> "" Then
                print1.prlineRtn("備註: " & print1.FormatString(_headerTable.Rows(_reportIndex).Item(i), "L40"))
            End If
        Next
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
    ''' Each box's event sets texti to the box's index in textbox() or ComboBox() and calls the
    ''' shared routine.
    ''' </summary>
    Private Sub TextBoxes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick, TextBox1.DoubleClick, TextBox2.DoubleClick, TextBox3.DoubleClick, TextBox4.DoubleClick, TextBox5.DoubleClick, TextBox6.DoubleClick, TextBox7.DoubleClick
        ' texti must be set before the shared routine runs, because that routine reads texti to
        ' pick its control. Array.IndexOf gives -1 for a sender not in textbox().
        texti = Array.IndexOf(textbox, sender)
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBoxes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus, TextBox1.GotFocus, TextBox2.GotFocus, TextBox3.GotFocus, TextBox4.GotFocus, TextBox5.GotFocus, TextBox6.GotFocus, TextBox7.GotFocus
        texti = Array.IndexOf(textbox, sender)
        TextBox_GotFocus()
    End Sub

    Private Sub TextBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown, TextBox1.KeyDown, TextBox2.KeyDown, TextBox3.KeyDown, TextBox4.KeyDown, TextBox5.KeyDown, TextBox6.KeyDown, TextBox7.KeyDown
        texti = Array.IndexOf(textbox, sender)
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub TextBoxes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress, TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        texti = Array.IndexOf(textbox, sender)
        TextBox_KeyPress(KeyAscii)
        ' If KeyAscii is 0 after the shared routine, the key counts as consumed, and Handled stops
        ' the textbox from processing it.
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBoxes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating, TextBox1.Validating, TextBox2.Validating, TextBox3.Validating, TextBox4.Validating, TextBox5.Validating, TextBox6.Validating, TextBox7.Validating
        texti = Array.IndexOf(textbox, sender)
        ' texterr is set by TextBox_Validating and read straight away. Cancelling keeps focus in
        ' the field, and selecting all of the text lets the next keystroke replace the bad entry.
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBoxes_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus, TextBox1.LostFocus, TextBox2.LostFocus, TextBox3.LostFocus, TextBox4.LostFocus, TextBox5.LostFocus, TextBox6.LostFocus, TextBox7.LostFocus
        texti = Array.IndexOf(textbox, sender)
        TextBox_LostFocus()
    End Sub

    Private Sub TextBoxes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged, TextBox1.TextChanged, TextBox2.TextChanged, TextBox3.TextChanged, TextBox4.TextChanged, TextBox5.TextChanged, TextBox6.TextChanged, TextBox7.TextChanged
        texti = Array.IndexOf(textbox, sender)
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' These handlers cover ComboBox0 and 4 to 7. ComboBox7 is not wired to Leave,
    ''' SelectedIndexChanged or TextChanged below.
    ''' </summary>
    Private Sub ComboBoxes_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown, ComboBox4.DropDown, ComboBox5.DropDown, ComboBox6.DropDown, ComboBox7.DropDown
        ' The list's index in ComboBox() becomes texti, so lists and textboxes share one index
        ' space.
        texti = Array.IndexOf(ComboBox, sender)
        ComboBox_DropDown()
    End Sub

    Private Sub ComboBoxes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus, ComboBox4.GotFocus, ComboBox5.GotFocus, ComboBox6.GotFocus, ComboBox7.GotFocus
        texti = Array.IndexOf(ComboBox, sender)
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBoxes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown, ComboBox4.KeyDown, ComboBox5.KeyDown, ComboBox6.KeyDown, ComboBox7.KeyDown
        texti = Array.IndexOf(ComboBox, sender)
        ComboBox_KeyDown(e.KeyCode.ToString)
    End Sub

    Private Sub ComboBoxes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress, ComboBox4.KeyPress, ComboBox5.KeyPress, ComboBox6.KeyPress, ComboBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        texti = Array.IndexOf(ComboBox, sender)
        ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub ComboBoxes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave, ComboBox4.Leave, ComboBox5.Leave, ComboBox6.Leave
        texti = Array.IndexOf(ComboBox, sender)
        ComboBox_Leave()
    End Sub

    Private Sub ComboBoxes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged, ComboBox4.SelectedIndexChanged, ComboBox5.SelectedIndexChanged, ComboBox6.SelectedIndexChanged
        texti = Array.IndexOf(ComboBox, sender)
        ComboBox_SelectedIndexChanged()
    End Sub

    Private Sub ComboBoxes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged, ComboBox4.TextChanged, ComboBox5.TextChanged, ComboBox6.TextChanged
        texti = Array.IndexOf(ComboBox, sender)
        ComboBox_TextChanged()
    End Sub

End Class
