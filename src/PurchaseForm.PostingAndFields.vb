' Posts a purchase into stock and handles the purchase form's navigation and field events. Posting
' reads the purchase header (purchd1) and its lines (purchd2) for the current shop and the number
' in textbox(0). It marks both with "p," plus the user, adds each non-zero line quantity to
' stock_qty and appends a purch_his row for each such line. It then recomputes each product's cost
' in product2 from the newest purchase history that covers the stock on hand. The field handlers
' share texti (the active text box index) and textleave, while rowIndex tracks the up/down
' position in seldt1.
Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient
Partial Public Class PurchaseForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker

#End Region

    ''' <summary>
    ''' Set True when a field is completed by the Enter key or a picked date; cleared when a field
    ''' gains focus or the up/down buttons load another record.
    ''' </summary>
    Dim textleave As Boolean
    ''' <summary>
    ''' Index of the text box whose event is being handled; the shared TextBox_ handlers branch on
    ''' it instead of taking a sender.
    ''' </summary>
    Dim texti As Integer
    ''' <summary>
    ''' Position in seldt1 for the up/down buttons; column 1 of that row supplies the purchase
    ''' number to load.
    ''' </summary>
    Dim rowIndex As Integer

    ''' <summary>
    ''' Scratch query state for the product2 lookup that fills the purch_his carton columns while
    ''' posting.
    ''' </summary>
    Dim selsqlstr32 As String
    Dim seldt32 As New DataTable
    Dim seldbopenrst32 As Integer

    ''' <summary>
    ''' Eight combo boxes indexed like textbox; double-clicking a field swaps its text box for the
    ''' combo of the same index.
    ''' </summary>
    Dim ComboBox(7) As ComboBox
    ''' <summary>
    ''' Multiplier for rounding the posted unit price; for example 100 gives two decimals, so 9.996
    ''' becomes Int(999.6 + 0.5) / 100 = 10.
    ''' </summary>
    Dim _amountDecimalFactor As Integer

    '購貨過數
    Private Sub posting_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles posting_butt.Click
        ' Runs the posting in two passes. The first pass updates stock and appends history rows;
        ' the second pass re-reads stock and history to set the product cost. The per-table
        ' *dbopenrst results come back from opensqldbase. The *dbsavest results start at 1, so
        ' only a save that resets them to 0 counts as done at the end.
        Dim tempqtystr As String = Nothing
        ' With testPgmLogicOn, each handler appends a tag to testPgmLogic, building a trace of the
        ' order in which events fired.
        If testPgmLogicOn Then testPgmLogic &= "save_butt_click | "
        Dim purchd1dt As New DataTable
        Dim purchd1dbopenrst As Integer
        Dim purchd1dbsavest As Integer
        purchd1dbopenrst = 0
        purchd1dbsavest = 1
        Dim purchd2dt As New DataTable
        Dim purchd2dbopenrst As Integer
        Dim purchd2dbsavest As Integer
        purchd2dbopenrst = 0
        purchd2dbsavest = 1
        Dim stkqty1dt As New DataTable
        Dim stkqty1dbopenrst As Integer
        Dim stkqty1dbsavest As Integer
        stkqty1dbopenrst = 0
        stkqty1dbsavest = 1
        Dim purchhisdt As New DataTable
        Dim purchhisdbopenrst As Integer
        Dim purchhisdbsavest As Integer
        purchhisdbopenrst = 0
        purchhisdbsavest = 1
        Dim product2dt As New DataTable
        Dim product2dbopenrst As Integer
        Dim product2dbsavest As Integer
        product2dbopenrst = 0
        product2dbsavest = 1
        Dim temperrcount As Integer
        Dim tempsqlstring As String


        ' With debugon, the handler is switched off so errors surface at the failing statement
        ' instead of going to errorhandle.
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo errorhandle
        End If
        purchd1dt.Clear()
        Dim purchd1sqlstr As String = "SELECT * FROM purchd1 where shop = '" & shopno & "' and purch_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by shop, purch_no "
        opensqldbase(purchd1sqlstr, purchd1dt, purchd1dbopenrst)

        purchd2dt.Clear()
        Dim purchd2sqlstr As String = "SELECT * FROM purchd2 where shop = '" & shopno & "' and purch_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by shop, purch_no, row_seq "
        opensqldbase(purchd2sqlstr, purchd2dt, purchd2dbopenrst)

        ' The blank-number check runs after both queries. Opening with an empty number simply
        ' returns no rows.
        If Microsoft.VisualBasic.Trim(textbox(0).Text) = "" Then
            MsgBox("購貨編號: " & textbox(0).Text & " 不可過數") : Exit Sub
        End If
        ' A header whose column 3 begins with "p," has already been posted. Posting writes exactly
        ' that marker just below, so a second click is refused.
        If purchd1dt.Rows(0).Item(3).length > 2 Then
            If purchd1dt.Rows(0).Item(3).substring(0, 2) = "p," Then
                Beep() : Beep() : MsgBox("購貨編號: " & textbox(0).Text & " 已經過數") : Exit Sub
            End If
        End If
        ' An open result of zero or less for purchd2 is treated as a purchase with no lines.
        If purchd2dbopenrst <= 0 Then
            Beep() : Beep() : MsgBox("沒有產品不能儲存", MsgBoxStyle.Information) : DataGrid1.Focus() : Exit Sub
        End If
        Dim i As Integer
        status.Text = ""
        ' The same date and time stamp goes on every stock_qty and product2 row touched by this
        ' posting.
        tempdate = todate1
        temptime = Now
        FormatDate(tempdate) : FormatTime(temptime)
        Cursor = Cursors.WaitCursor
        '********************************************
        purchd1dt.Rows(0).Item(3) = "p," & userstatus

        purchd1sqlstr = "SELECT * FROM purchd1 where shop = '" & shopno & "' and purch_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by shop, purch_no "
        savesqldbase(purchd1sqlstr, purchd1dt, purchd1dbsavest)

        Dim Newrow As DataRow, j As Integer
        purchhisdt.Clear()
        ' Only history rows of type 600204 for this purchase are loaded. New rows are appended to
        ' this table and saved once after the loop.
        Dim purchhissqlstr As String = "SELECT * FROM purch_his where shop = '" & shopno & "' and purch_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' and trn_type = '600204' "
        opensqldbase(purchhissqlstr, purchhisdt, purchhisdbopenrst)
        For i = 0 To purchd2dt.Rows.Count - 1
            purchd2dt.Rows(i).Item(14) = purchd1dt.Rows(0).Item(3)
            ' Lines with zero quantity skip the stock and history update. They are still stamped
            ' and still refresh product2 in the second pass.
            If Not purchd2dt.Rows(i).Item(6) = 0 Then
                tempqtystr = CStr(purchd2dt.Rows(i).Item(4))
                stkqty1dt.Clear()
                Dim stkqty1sqlstr As String = "SELECT * FROM stock_qty where shop = '" & shopno & "' and prd_code = '" & MySqlHelper.EscapeString(tempqtystr) & "' order by shop, prd_code "
                opensqldbase(stkqty1sqlstr, stkqty1dt, stkqty1dbopenrst)
                ' When the product has no stock row for this shop, one is created with quantity 0
                ' so the += below has a number to add to.
                If stkqty1dt.Rows.Count = 0 Then
                    Dim Newrow1 As DataRow = stkqty1dt.NewRow
                    Newrow1.Item(0) = shopno : Newrow1.Item(4) = 0
                    stkqty1dt.Rows.Add(Newrow1)
                End If
                stkqty1dt.Rows(0).Item(1) = tempdate & ", " & temptime
                stkqty1dt.Rows(0).Item(2) = userstatus
                stkqty1dt.Rows(0).Item(3) = tempqtystr
                ' Adds the purchased quantity to stock on hand; for example 20 on hand plus a line
                ' of 5 leaves 25.
                stkqty1dt.Rows(0).Item(4) += purchd2dt.Rows(i).Item(6)

                stkqty1sqlstr = "SELECT * FROM stock_qty where shop = '" & shopno & "' and prd_code = '" & MySqlHelper.EscapeString(tempqtystr) & "' order by shop, prd_code "
                savesqldbase(stkqty1sqlstr, stkqty1dt, stkqty1dbsavest)
                Newrow = purchhisdt.NewRow
                Newrow.Item(0) = shopno
                Newrow.Item(1) = textbox(0).Text
                purchhisdt.Rows.Add(Newrow)
                Dim j1 As Integer = purchhisdt.Rows.Count - 1
                purchhisdt.Rows(j1).Item(2) = purchd2dt.Rows(i).Item(2)
                purchhisdt.Rows(j1).Item(3) = "600204"
                purchhisdt.Rows(j1).Item(4) = purchd2dt.Rows(i).Item(3)
                purchhisdt.Rows(j1).Item(5) = purchd2dt.Rows(i).Item(4)
                purchhisdt.Rows(j1).Item(6) = purchd2dt.Rows(i).Item(5)
                purchhisdt.Rows(j1).Item(7) = purchd2dt.Rows(i).Item(6)
                ' The history price is the line price (column 7) scaled by column 8 as a
                ' percentage, applied only when that column is non-null and non-zero. For example,
                ' 12.50 at 80 gives 10.00, while 0 or null leaves 12.50.
                Dim tempunitprice As Double = 0
                If Not IsDBNull(purchd2dt.Rows(i).Item(7)) Then
                    If Not purchd2dt.Rows(i).Item(7) = 0 Then
                        tempunitprice = CDbl(purchd2dt.Rows(i).Item(7))
                    End If
                End If
                If Not IsDBNull(purchd2dt.Rows(i).Item(8)) Then
                    If Not purchd2dt.Rows(i).Item(8) = 0 Then
                        tempunitprice = tempunitprice * (purchd2dt.Rows(i).Item(8) / 100)
                    End If
                End If
                tempunitprice = Int(tempunitprice * _amountDecimalFactor + 0.5) / _amountDecimalFactor
                purchhisdt.Rows(j1).Item(8) = tempunitprice

                purchhisdt.Rows(j1).Item(9) = purchd2dt.Rows(i).Item(9)
                'get unitctn from product2
                seldt32.Clear()
                selsqlstr32 = "SELECT * FROM product2 where prd_code = '" & MySqlHelper.EscapeString(tempqtystr) & "' order by prd_code "
                opensqldbase(selsqlstr32, seldt32, seldbopenrst32)
                ' Carton data is copied only when exactly one product2 row matches; otherwise
                ' zeros and a null are stored.
                If seldt32.Rows.Count = 1 Then
                    purchhisdt.Rows(j1).Item(10) = seldt32.Rows(0).Item(4)
                    purchhisdt.Rows(j1).Item(11) = seldt32.Rows(0).Item(5)
                    purchhisdt.Rows(j1).Item(12) = seldt32.Rows(0).Item(6)
                Else
                    purchhisdt.Rows(j1).Item(10) = 0
                    purchhisdt.Rows(j1).Item(11) = 0
                    purchhisdt.Rows(j1).Item(12) = DBNull.Value
                End If

                If Not IsDBNull(purchd2dt.Rows(i).Item(10)) Then
                    purchhisdt.Rows(j1).Item(13) = purchd2dt.Rows(i).Item(10)
                End If
                'get origin0,origin1 from product
                seldt31.Clear()
                selsqlstr31 = "SELECT * FROM product where prd_code = '" & MySqlHelper.EscapeString(tempqtystr) & "' order by prd_code "
                opensqldbase(selsqlstr31, seldt31, seldbopenrst31)
                ' The two origin columns come from product when exactly one row matches; otherwise
                ' they are empty strings.
                If seldt31.Rows.Count = 1 Then
                    purchhisdt.Rows(j1).Item(14) = seldt31.Rows(0).Item(6)
                    purchhisdt.Rows(j1).Item(15) = seldt31.Rows(0).Item(7)
                Else
                    purchhisdt.Rows(j1).Item(14) = ""
                    purchhisdt.Rows(j1).Item(15) = ""
                End If
                purchhisdt.Rows(j1).Item(16) = purchd2dt.Rows(i).Item(15)
                purchhisdt.Rows(j1).Item(17) = purchd2dt.Rows(i).Item(16)
                purchhisdt.Rows(j1).Item(18) = shopno
                purchhisdt.Rows(j1).Item(19) = ""
            End If
        Next i
        ' The lines are saved with their posting marker, then the new history rows are saved. This
        ' must happen before the second pass, which clears purchhisdt and reloads purch_his from
        ' the database.
        purchd2sqlstr = "SELECT * FROM purchd2 where shop = '" & shopno & "' and purch_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by shop, purch_no, row_seq "
        savesqldbase(purchd2sqlstr, purchd2dt, purchd2dbsavest)

        purchhissqlstr = "SELECT * FROM purch_his where shop = '" & shopno & "' and purch_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' and trn_type = '600204' "
        savesqldbase(purchhissqlstr, purchhisdt, purchhisdbsavest)

        ' The second pass values stock on hand by the newest purchase history. It walks the 600204
        ' rows by descending purchase date and number, taking each row's quantity until the
        ' on-hand total is used up.
        For i = 0 To purchd2dt.Rows.Count - 1
            If Not purchd2dt.Rows(i).Item(6) = 0 Then
                Dim tempqty As Integer = 0
                Dim tempvqty As Integer = 0
                Dim templineamt As Double = 0
                Dim tempqty1 As Double = 0
                Dim tempunitprice1 As Double = 0
                tempqtystr = CStr(purchd2dt.Rows(i).Item(4))
                stkqty1dt.Clear()
                Dim stkqty1sqlstr As String = "SELECT * FROM stock_qty where shop = '" & shopno & "' and prd_code = '" & MySqlHelper.EscapeString(tempqtystr) & "' order by prd_code "
                opensqldbase(stkqty1sqlstr, stkqty1dt, stkqty1dbopenrst)
                ' On-hand is summed over every stock_qty row returned for this shop and product,
                ' ignoring null quantities.
                For j = 0 To stkqty1dt.Rows.Count - 1
                    If Not IsDBNull(stkqty1dt.Rows(j).Item(4)) Then
                        tempqty = tempqty + stkqty1dt.Rows(j).Item(4)
                    End If
                Next j
                tempqty1 = tempqty
                purchhisdt.Clear()
                Dim purchhissqlstr1 As String = "SELECT * FROM purch_his where shop = '" & shopno & "' and prd_code = '" & MySqlHelper.EscapeString(tempqtystr) & "' and trn_type = '600204' " & "order by purch_date desc, purch_no desc "
                opensqldbase(purchhissqlstr1, purchhisdt, purchhisdbopenrst)

                For j = 0 To purchhisdt.Rows.Count - 1
                    If tempqty1 <= 0 Then Exit For
                    ' History rows with zero quantity are skipped; a null price counts as 0.
                    If purchhisdt.Rows(j).Item(7) = 0 Then Continue For
                    If IsDBNull(purchhisdt.Rows(j).Item(8)) Then
                        purchhisdt.Rows(j).Item(8) = 0
                    End If
                    ' Example: with 15 on hand and newest rows of 10 at 4.00 and 20 at 3.00, the
                    ' first row adds 40 and leaves 5. The second row adds 5 × 3.00 = 15, giving 55
                    ' over 15 units.
                    If tempqty1 >= purchhisdt.Rows(j).Item(7) Then
                        templineamt = templineamt + ((purchhisdt.Rows(j).Item(7)) * (purchhisdt.Rows(j).Item(8)))
                        tempvqty = tempvqty + purchhisdt.Rows(j).Item(7)
                        tempqty1 = tempqty1 - purchhisdt.Rows(j).Item(7)
                    Else
                        templineamt = templineamt + (tempqty1 * purchhisdt.Rows(j).Item(8))
                        tempvqty = tempvqty + tempqty1
                        tempqty1 = 0
                    End If
                Next j
                ' The average is taken only when on-hand is positive and some history was used;
                ' otherwise the cost written below is 0. From the example, 55 / 15 = 3.6667 rounds
                ' to 3.67.
                If tempqty > 0 Then
                    If Not tempvqty = 0 Then
                        tempunitprice1 = templineamt / tempvqty
                        tempunitprice1 = Int(tempunitprice1 * 100 + 0.5) / 100
                    End If
                End If
                '200304
                product2dt.Clear()
                ' product2 is looked up by product code only. The row's column 0 is then
                ' overwritten with the current shop.
                tempsqlstring = "SELECT * FROM product2 where prd_code = '" & MySqlHelper.EscapeString(tempqtystr) & "' order by prd_code "
                opensqldbase(tempsqlstring, product2dt, product2dbopenrst)
                If product2dt.Rows.Count = 0 Then
                    Dim newrow11 As DataRow
                    newrow11 = product2dt.NewRow()
                    newrow11.Item(0) = shopno
                    newrow11.Item(1) = tempqtystr
                    product2dt.Rows.Add(newrow11)
                End If

                product2dt.Rows(0).Item(0) = shopno
                product2dt.Rows(0).Item(2) = tempdate & ", " & temptime
                product2dt.Rows(0).Item(3) = userstatus
                ' Column 4 gets the averaged cost and column 5 gets the line price before the
                ' percentage in column 8 is applied.
                product2dt.Rows(0).Item(4) = tempunitprice1
                product2dt.Rows(0).Item(5) = purchd2dt.Rows(i).Item(7)
                If Not IsDBNull(purchd2dt.Rows(i).Item(2)) Then
                    product2dt.Rows(0).Item(6) = purchd2dt.Rows(i).Item(2)
                Else
                    product2dt.Rows(0).Item(6) = DBNull.Value
                End If

                tempsqlstring = "SELECT * FROM product2 where prd_code = '" & MySqlHelper.EscapeString(tempqtystr) & "' order by prd_code "
                savesqldbase(tempsqlstring, product2dt, product2dbsavest)
            Else
                tempqtystr = CStr(purchd2dt.Rows(i).Item(4))
                product2dt.Clear()
                tempsqlstring = "SELECT * FROM product2 where prd_code = '" & MySqlHelper.EscapeString(tempqtystr) & "' order by prd_code "
                opensqldbase(tempsqlstring, product2dt, product2dbopenrst)
                If product2dt.Rows.Count = 0 Then
                    Dim newrow11 As DataRow
                    newrow11 = product2dt.NewRow()
                    newrow11.Item(0) = shopno
                    newrow11.Item(1) = tempqtystr
                    product2dt.Rows.Add(newrow11)
                End If

                product2dt.Rows(0).Item(0) = shopno
                product2dt.Rows(0).Item(2) = tempdate & ", " & temptime
                product2dt.Rows(0).Item(3) = userstatus
                product2dt.Rows(0).Item(5) = purchd2dt.Rows(i).Item(7)
                If Not IsDBNull(purchd2dt.Rows(i).Item(2)) Then
                    product2dt.Rows(0).Item(6) = purchd2dt.Rows(i).Item(2)
                Else
                    product2dt.Rows(0).Item(6) = DBNull.Value
                End If

                tempsqlstring = "SELECT * FROM product2 where prd_code = '" & MySqlHelper.EscapeString(tempqtystr) & "' order by prd_code "
                savesqldbase(tempsqlstring, product2dt, product2dbsavest)

            End If
        Next i
        ' The completion message and Sortkey are set only when both the header and line saves
        ' reported 0.
        If purchd1dbsavest = 0 And purchd2dbsavest = 0 Then
            status.Text = "購貨編號: " & textbox(0).Text & " 完成過數" : Sortkey = textbox(0).Text
        End If
        ' A posted record is no longer editable: only new and print stay enabled.
        newflag = False
        new_butt.Enabled = True : save_butt.Enabled = False
        del_butt.Enabled = False : print_butt.Enabled = True
        posting_butt.Enabled = False
skip: Cursor = Cursors.Default
        Exit Sub
errorhandle:
        ' On the first error the counter goes to 1 and Resume retries the failing statement after
        ' a 200 ms pause. The counter is reset only on the 75/52 path, so later errors in the same
        ' click are not silently retried.
        Beep() : temperrcount = temperrcount + 1 : Sleep(200)
        If temperrcount <= 1 Then Resume
        ' For error numbers 75 and 52 the error is logged and the user is told to wait. The
        ' statement is then retried, and the counter is reset so the next failure again gets a
        ' silent retry.
        If Err.Number = 75 Or Err.Number = 52 Then
            temperrcount = 0
            writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
            MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-" & vbLf & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical) : Resume
        End If
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
        ' Any other error is logged and shown, and Resume Next skips the failing statement, so
        ' posting continues with the remaining steps.
        MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-") : Resume Next

    End Sub


    Private Sub del_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles del_butt.Click
        If testPgmLogicOn Then testPgmLogic &= "del_butt_click | "
    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        If testPgmLogicOn Then testPgmLogic &= "exit_butt_click | "
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves one record back in seldt1, stopping at the first row, and reloads the form through
    ''' read_rec.
    ''' </summary>
    Private Sub up_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_butt.Click
        If testPgmLogicOn Then testPgmLogic &= "up_butt_clock | "
        If seldt1.Rows.Count = 0 Then Exit Sub
        rowIndex = rowIndex - 1
        If rowIndex < 0 Then rowIndex = 0
        textleave = False
        textbox(0).Text = seldt1.Rows(rowIndex).Item(1)
        Call read_rec()
        newflag = False
        status.Text = ""
        textbox(0).Focus()
    End Sub

    Private Sub down_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles down_butt.Click
        If testPgmLogicOn Then testPgmLogic &= "down_butt_click | "
        If seldt1.Rows.Count = 0 Then Exit Sub
        ' A negative index restarts at the first row; otherwise it advances one, capped at
        ' selmaxrow1.
        If rowIndex < 0 Then rowIndex = 0 Else rowIndex = rowIndex + 1   '170602
        If rowIndex >= selmaxrow1 Then rowIndex = selmaxrow1
        textleave = False
        textbox(0).Text = seldt1.Rows(rowIndex).Item(1)
        Call read_rec()
        newflag = False
        status.Text = ""
        textbox(0).Focus()
    End Sub

    Private Sub enq2_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enq2_butt.Click
        ' Each click opens a new non-modal prdenq2 window.
        Dim enq2 As Form = New prdenq2
        enq2.Show()
    End Sub

    Private Sub DateTimePicker1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker1.KeyPress
        ' The key is converted to its character code and handed to entertotab.
        Dim key As Short = Asc(e.KeyChar) : entertotab(key)
    End Sub

    ''' <summary>
    ''' The picked date is formatted and copied into the date field; textleave marks the field as
    ''' entered. Mono's DateTimePicker raises only ValueChanged when a date is picked.
    ''' </summary>
    Private Sub DateTimePicker1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.TextChanged, DateTimePicker1.ValueChanged
        ' This local tempdate shadows the tempdate used by posting, so picking a date does not
        ' change the posting stamp.
        Dim tempdate As Date = DateTimePicker1.Value : FormatDate(tempdate) : textleave = True
        textbox(1).Text = Formatdate2(tempdate)
    End Sub

    ''' <summary>
    ''' Double-clicking field 0 swaps it to its combo only when the record is not new. Fields 4–7
    ''' swap unless the form is in enquiry mode, and other fields do nothing. The current text moves
    ''' into the combo and the text box is cleared and hidden.
    ''' </summary>
    Private Sub TextBox_DoubleClick()
        If testPgmLogicOn Then testPgmLogic &= "textbox_boubleclick-" & texti & " | "
        Select Case texti
            Case 0
                If newflag = False Then
                    ComboBox(texti).Text = textbox(texti).Text : textbox(texti).Text = ""
                    ComboBox(texti).Visible = True : textbox(texti).Visible = False
                End If
            Case 4
                If enquiry Then Exit Select   '220706   
                ComboBox(texti).Text = textbox(texti).Text : textbox(texti).Text = ""
                ComboBox(texti).Visible = True : textbox(texti).Visible = False
            Case 5
                If enquiry Then Exit Select   '220706
                ComboBox(texti).Text = textbox(texti).Text : textbox(texti).Text = ""
                ComboBox(texti).Visible = True : textbox(texti).Visible = False
            Case 6
                If enquiry Then Exit Select   '220706
                ComboBox(texti).Text = textbox(texti).Text : textbox(texti).Text = ""
                ComboBox(texti).Visible = True : textbox(texti).Visible = False
            Case 7
                If enquiry Then Exit Select   '220706
                ComboBox(texti).Text = textbox(texti).Text : textbox(texti).Text = ""
                ComboBox(texti).Visible = True : textbox(texti).Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Gaining focus clears textleave and the status line; field 1 then shows the expected date
    ''' format.
    ''' </summary>
    Private Sub TextBox_GotFocus()
        If testPgmLogicOn Then testPgmLogic &= "textbox_gotfocus-" & texti & " | "
        textleave = False
        status.Text = ""
        Select Case texti
            Case 0
            Case 1
                status.Text = "日期= YY/MM/DD"
        End Select
    End Sub

    ''' <summary>
    ''' The key is passed on to keypress1s by reference.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        If testPgmLogicOn Then testPgmLogic &= "textbox_keydown-" & texti & " | "
        keypress1s(keypress2)
    End Sub

    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then testPgmLogic &= "textbox_keypress-" & texti & " | "
        ' Enter (code 13) marks the field as completed; field 1 also passes the key to checknum4.
        If keyascii = 13 Then textleave = True
        Select Case texti
            Case 1
                checknum4(keyascii)
        End Select
    End Sub

End Class
