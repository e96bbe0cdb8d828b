' Saves the invoice on screen to MySQL. It first checks the payment, the grid and the day-end lock
' file, takes a new number from ctrl_invno for a new invoice, writes the invd1 header and then
' replaces every invd2 line. For an edit it first adds each stored line's quantity back to
' stock_qty and deletes the invoice's 600201 inv_his rows. After the lines are rewritten it
' deducts the new quantities and adds fresh history rows, so stock moves only by the net change. A
' deposit sale at its first stage is saved without touching stock or history, and completing it
' later applies them. The form-level state newflag, Sortkey and invnew chooses the path and what
' the form does after saving.
Imports System.Data
Imports MySql.Data.MySqlClient
Partial Public Class InvoiceEntryForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every early exit goes to bye, which restores the cursor. Runtime errors go to checkerror
    ''' unless debugon is set. Database work runs through the shared opensqldbase and savesqldbase
    ''' helpers, with each table's rows held in a local DataTable.
    ''' </summary>
    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        Dim masterfile As New Data.DataTable
        Dim detailfile1 As New Data.DataTable
        Dim detailfile3 As New Data.DataTable
        Dim stockqtyfile As New Data.DataTable
        Dim invhisfile As New Data.DataTable
        Dim mastermsg As Integer
        Dim detailmsg As Integer
        Dim detailmsg1 As Integer
        Dim ctrlmsg As Integer
        Dim ctrlmsg1 As Integer
        Dim stockmsg As Integer
        Dim stockmsg1 As Integer
        Dim invhismsg As Integer
        Dim invhismsg1 As Integer
        Dim dbopenrst As Integer
        Dim remainderamt As Double
        Dim newissueno As String
        Dim newshopid As String
        Dim sqlstring As String
        Dim storedDeposit As String
        Dim dispdatestr As String
        Dim prdstr As String
        Dim tempdbl As Double
        Dim detailrow As Data.DataRow
        Dim i As Integer
        Dim j As Integer
        Dim thisrow As Integer
        Dim errcount As Integer

        Dim cmd3 As MySql.Data.MySqlClient.MySqlCommand
        Dim cnn3 As MySql.Data.MySqlClient.MySqlConnection
        Dim sqlstr3 As String
        Dim rst As Integer

        Dim cmd4 As MySql.Data.MySqlClient.MySqlCommand
        Dim cnn4 As MySql.Data.MySqlClient.MySqlConnection
        Dim sqlstr4 As String
        Dim rst2 As Integer

        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "save_butt_click | "
        End If

        'Initialise the result codes
        dbopenrst = 0
        ' mastermsg and the other *1 codes start at 1 so that only a save that really sets them to
        ' 0 counts as success. ctrlmsg1 and mastermsg are the ones read later.
        mastermsg = 1
        detailmsg = 0
        detailmsg1 = 1
        ctrlmsg = 0
        ctrlmsg1 = 1
        stockmsg = 0
        stockmsg1 = 1
        invhismsg = 0
        invhismsg1 = 1

        If debugon Then
            ' With debugon, error trapping is switched off and errors propagate instead of going
            ' to the retry handler.
            On Error GoTo 0
        Else
            ' Routes errors to checkerror, which retries once silently and then either retries
            ' again or aborts, depending on the error number.
            On Error GoTo checkerror
        End If

        ' When hinv is set the save does nothing at all, not even the cursor change.
        If hinv Then
            Exit Sub
        End If

        masterfile.Clear()
        'check if this invoice number already exist ?
        sqlstring = "SELECT * FROM invd1 where shop = '" & shopno & "' and inv_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by shop, inv_no "
        ' The lookup loads the stored header, if any, for shop plus invoice number. A positive
        ' dbopenrst is taken as found and Rows(0) is read below.
        opensqldbase(sqlstring, masterfile, dbopenrst)
        ' A blank invoice number is refused even on a new invoice, before any number has been
        ' assigned.
        If Trim(textbox(0).Text) = "" Then
            MsgBox("發票編號: " & textbox(0).Text & " 不可儲存")
            GoTo bye
        End If
        ' The default "N" means a header that is not found is treated as no deposit stored.
        storedDeposit = "N"
        Dim storedCompleted As String = "N"
        If dbopenrst > 0 Then
            ' storedDeposit and storedCompleted keep columns 26 (deposit) and 29 (deposit_completed)
            ' of the header as stored before this save, defaulting to "N"; they decide the deposit
            ' skip further down.
            If Not IsDBNull(masterfile.Rows(0).Item(26)) Then
                storedDeposit = masterfile.Rows(0).Item(26)
            End If
            If Not IsDBNull(masterfile.Rows(0).Item(29)) Then storedCompleted = masterfile.Rows(0).Item(29)
        End If
        status.Text = ""
        ' tempdate is the business date todate1, while temptime is the wall clock. Both are
        ' written into textbox 1 and 2 and used as the "date, time" stamp on every row written
        ' below.
        tempdate = todate1
        temptime = Now()
        FormatDate(tempdate)
        FormatTime(temptime)
        dispdatestr = Formatdate2(tempdate)
        textbox(1).Text = dispdatestr
        dispdatestr = FormatTime2(temptime)
        textbox(2).Text = dispdatestr

        ' The outstanding amount in textbox 6 must be zero unless textbox 17 is "Y" or this is a
        ' first-stage deposit save (isDeposit, textbox 18 "Y", not yet passed). The same three-way
        ' exemption guards the remainder check below.
        If CDbl(textbox(6).Text) <> 0 And Not (textbox(17).Text = "Y") And (Not (isDeposit = True And textbox(18).Text = "Y" And isPassedDeposit = False)) Then
            Beep()
            Beep()
            MsgBox("付款不足", MsgBoxStyle.Information)
            textbox(8).Focus()
            GoTo bye
        End If

        ' calremaindamt fills remainderamt by reference, and the save is blocked when it is not
        ' exactly zero under the same exemptions.
        Call calremaindamt(remainderamt)
        If remainderamt <> 0 And Not (textbox(17).Text = "Y") And (Not (isDeposit = True And textbox(18).Text = "Y" And isPassedDeposit = False)) Then
            Beep()
            Beep()
            MsgBox("付款金額不等於總金額", MsgBoxStyle.Information)
            textbox(8).Focus()
            GoTo bye
        End If

        'also check if there is not any row in datagrid
        If myGridTable.Rows.Count <= 0 Then
            Beep()
            Beep()
            MsgBox("沒有產品不能儲存", MsgBoxStyle.Information)
            DataGrid1.Focus()
            GoTo bye
        End If

        If isTrail Then
            ' In trial mode, 10 or more minutes since trial_FTime ends the whole application with
            ' End, not just this save.
            If DateDiff(DateInterval.Minute, trial_FTime, temptime) >= 10 Then
                MsgBox("Pos5 試用版 Time Limit 己到, 請登記")
                End
            End If
        End If

        'check if updating.txt file exist
        If Dir(dbPath1 & "updating.txt") <> "" Then
            ' Dir returns an empty string when updating.txt is absent. Its presence in dbPath1
            ' blocks saving until the file is removed.
            MsgBox("日結進行中, 請稍候 ! ")
            DataGrid1.Focus()
            GoTo bye
        End If

        'set cursor as hour glass
        Me.Cursor = Cursors.WaitCursor
        'if new record, assign new invoice no and add into database file
        If newflag = True Then
            ' New invoice: ctrl_invno holds one row per shop whose column 3 is the next number to
            ' issue. The number is written back before the header so it is reserved first.
            detailfile3.Clear()
            sqlstring = "SELECT * FROM ctrl_invno where shop = '" & shopno & "' order by shop "
            opensqldbase(sqlstring, detailfile3, ctrlmsg)
            ' newshopid is only used when the shop has no ctrl_invno row yet. It takes two
            ' characters from position 2 of the formatted date.
            newshopid = Formatdate2(tempdate).Substring(2, 2)
            If detailfile3.Rows.Count = 0 Then
                detailrow = detailfile3.NewRow
                newissueno = "1"
                newissueno = New String("0"c, 6) & newissueno
                ' First number for a shop: "1" + two date characters + "0000001". If those
                ' characters are "24" the invoice becomes 1240000001 and 1240000002 is stored as
                ' next.
                newissueno = "1" & newshopid & newissueno
                detailrow.Item(0) = tempdate & ", " & temptime
                detailrow.Item(1) = userstatus
                detailrow.Item(2) = shopno
                detailfile3.Rows.Add(detailrow)
            Else
                ' For an existing row the stored next number is issued as is, and column 3 is then
                ' advanced by one.
                newissueno = detailfile3.Rows(0).Item(3)
            End If
            detailfile3.Rows(0).Item(0) = tempdate & ", " & temptime
            detailfile3.Rows(0).Item(1) = userstatus
            detailfile3.Rows(0).Item(2) = shopno
            ' CDbl drops any leading zeros, so the stored counter is numeric and grows by exactly
            ' one per new invoice.
            detailfile3.Rows(0).Item(3) = CDbl(newissueno) + 1
            textbox(0).Text = newissueno
            sqlstring = "SELECT * FROM ctrl_invno where shop = '" & shopno & "' order by shop "
            savesqldbase(sqlstring, detailfile3, ctrlmsg1)
            ' ctrlmsg1 stays 1 unless savesqldbase clears it, so a failed counter save stops
            ' before any header or line is written.
            If ctrlmsg1 = 1 Then
                MsgBox("產生發票編號時出現錯誤")
                GoTo bye
            End If

            ' The row read by the duplicate check is discarded. A fresh header keyed by shop and
            ' the new number is built instead, and column 5 records the creation stamp only for
            ' new invoices.
            masterfile.Clear()
            detailrow = masterfile.NewRow
            detailrow.Item(0) = shopno
            detailrow.Item(1) = textbox(0).Text
            masterfile.Rows.Add(detailrow)
            masterfile.Rows(0).Item(5) = tempdate & ", " & temptime
            Sortkey = textbox(0).Text
        Else
            ' On an edit the number on screen must equal Sortkey, the number last loaded or saved,
            ' so the invoice number cannot be changed.
            If Sortkey <> textbox(0).Text Then
                MsgBox("發票編號: " & Sortkey & " 不可更改")
                GoTo bye
            End If
            masterfile.Rows(0).Item(1) = textbox(0).Text
        End If
        ' Columns 2 and 3 record the last update stamp and user on every save, new or edited.
        masterfile.Rows(0).Item(2) = tempdate & ", " & temptime
        masterfile.Rows(0).Item(3) = userstatus

        'update master record
        For i = 1 To tableno1DispfldMax
            ' tableno1FldNo maps a textbox index to a header column, and -1 means the box is not
            ' stored. textbox(0) is skipped by starting at 1, because the key is set above.
            If tableno1FldNo(i) <> -1 Then
                If Not IsDBNull(textbox(i).Text) Then
                    Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        Case "t"
                            masterfile.Rows(0).Item(tableno1FldNo(i)) = textbox(i).Text
                        ' Numeric and integer types store 0 for a blank box, and dates store
                        ' DBNull. Text is stored as typed, including an empty string.
                        Case "n", "i"
                            If textbox(i).Text <> "" Then
                                masterfile.Rows(0).Item(tableno1FldNo(i)) = textbox(i).Text
                            Else
                                masterfile.Rows(0).Item(tableno1FldNo(i)) = 0
                            End If
                        Case "d"
                            If textbox(i).Text <> "" Then
                                masterfile.Rows(0).Item(tableno1FldNo(i)) = textbox(i).Text
                            Else
                                masterfile.Rows(0).Item(tableno1FldNo(i)) = System.DBNull.Value
                            End If
                    End Select
                Else
                    Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        Case "n", "i"
                            masterfile.Rows(0).Item(tableno1FldNo(i)) = 0
                        Case Else
                            masterfile.Rows(0).Item(tableno1FldNo(i)) = System.DBNull.Value
                    End Select
                End If
            End If
        Next i

        ' These deposit columns are set after the textbox loop, so they override whatever the loop
        ' wrote.
        If isDeposit = True And textbox(18).Text = "Y" Then
            If isPassedDeposit = False Then
                ' First-stage deposit: column 27 gets the date and column 28 gets column 9 minus
                ' column 10. For example, 500 and 200 give 300. Columns 12 to 19 are blanked or
                ' zeroed and column 29 is "N", so the stock step below is skipped.
                masterfile.Rows(0).Item(27) = tempdate
                masterfile.Rows(0).Item(28) = masterfile.Rows(0).Item(9) - masterfile.Rows(0).Item(10)
                masterfile.Rows(0).Item(12) = ""
                masterfile.Rows(0).Item(13) = 0
                masterfile.Rows(0).Item(14) = 0
                masterfile.Rows(0).Item(15) = System.DBNull.Value
                masterfile.Rows(0).Item(16) = ""
                masterfile.Rows(0).Item(17) = 0
                masterfile.Rows(0).Item(18) = 0
                masterfile.Rows(0).Item(19) = System.DBNull.Value
                masterfile.Rows(0).Item(29) = "N"
            Else
                ' Completing a deposit marks columns 26 and 29 "Y". On the next edit the stored
                ' "Y"/"Y" pair then lets the stock reversal run.
                masterfile.Rows(0).Item(26) = "Y"
                masterfile.Rows(0).Item(29) = "Y"
            End If
        Else
            ' A non-deposit save clears the deposit date and amount and leaves completion "N".
            masterfile.Rows(0).Item(27) = System.DBNull.Value
            masterfile.Rows(0).Item(28) = 0
            masterfile.Rows(0).Item(29) = "N"
        End If

        sqlstring = "SELECT * FROM invd1 where shop = '" & shopno & "' and inv_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by shop, inv_no "
        ' The header is written before the lines, and mastermsg is checked only at the end; a
        ' failed header save raises an error, and checkerror stops the save.
        savesqldbase(sqlstring, masterfile, mastermsg)
        ' A new invoice reloads the browse selection seldt1 so that it includes the header just
        ' written. selmaxrow1 is its last index.
        If newflag = True Then
            opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
        End If

        '2007 nov 9 change for deposit
        If newflag = False Then
            ' Saving a deposit sale that is stored as not yet completed (its lines are not in
            ' stock) skips the stock reversal and history delete and goes straight to replacing
            ' the lines.
            If (isDeposit = True And storedDeposit = "Y" And storedCompleted <> "Y") Then GoTo doneupdate
        End If

        'remove back the stock qty
        If newflag = False Then
            ' Reversal for an edit: the lines as currently stored are read, before they are
            ' deleted below.
            detailfile1.Clear()
            sqlstring = "SELECT * FROM invd2 where shop = '" & shopno & "' and inv_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by shop, inv_no, row_seq "
            opensqldbase(sqlstring, detailfile1, detailmsg)
            For i = 0 To detailfile1.Rows.Count - 1
                ' Only lines with a nonzero quantity in column 6 touch stock. For example, a
                ' stored quantity of 3 against stock 10 makes it 13.
                If Not detailfile1.Rows(i).Item(6) = 0 Then
                    prdstr = detailfile1.Rows(i).Item(3)
                    stockqtyfile.Clear()
                    sqlstring = "SELECT * FROM stock_qty where shop = '" & shopno & "' and prd_code = '" & MySqlHelper.EscapeString(prdstr) & "' order by shop, prd_code "
                    opensqldbase(sqlstring, stockqtyfile, stockmsg)
                    ' A product with no stock_qty row for this shop gets one starting at 0, so the
                    ' add or subtract below always has a row to work on.
                    If stockqtyfile.Rows.Count = 0 Then
                        detailrow = stockqtyfile.NewRow
                        detailrow.Item(0) = shopno
                        detailrow.Item(4) = 0
                        stockqtyfile.Rows.Add(detailrow)
                    End If
                    stockqtyfile.Rows(0).Item(1) = tempdate & ", " & temptime
                    stockqtyfile.Rows(0).Item(2) = userstatus
                    stockqtyfile.Rows(0).Item(3) = prdstr
                    stockqtyfile.Rows(0).Item(4) += detailfile1.Rows(i).Item(6)

                    sqlstring = "SELECT * FROM stock_qty where shop = '" & shopno & "' and prd_code = '" & MySqlHelper.EscapeString(prdstr) & "' order by shop, prd_code "
                    ' Each product's stock row is saved on its own as soon as it is adjusted.
                    savesqldbase(sqlstring, stockqtyfile, stockmsg1)
                End If
            Next i

            cnn3 = New MySql.Data.MySqlClient.MySqlConnection(mysqlconnstring)
            ' The old history rows of type 600201 for this invoice are removed so that the rows
            ' rebuilt below are not doubled.
            sqlstr3 = "DELETE FROM inv_his where shop = @shop and inv_no = @inv_no and trn_type = '600201' "
            cmd3 = New MySql.Data.MySqlClient.MySqlCommand(sqlstr3, cnn3)
            cmd3.Parameters.AddWithValue("@shop", shopno)
            cmd3.Parameters.AddWithValue("@inv_no", textbox(0).Text)
            cmd3.Connection.Open() 'open connection
            rst = (cmd3.ExecuteNonQuery)
            cnn3.Close()
        End If

doneupdate:
        ' All stored lines of the invoice are deleted and rewritten from the grid. For a new
        ' invoice nothing matches.
        cnn4 = New MySql.Data.MySqlClient.MySqlConnection(mysqlconnstring)
        sqlstr4 = "DELETE FROM invd2 where shop = @shop and inv_no = @inv_no "
        cmd4 = New MySql.Data.MySqlClient.MySqlCommand(sqlstr4, cnn4)
        cmd4.Parameters.AddWithValue("@shop", shopno)
        cmd4.Parameters.AddWithValue("@inv_no", textbox(0).Text)
        cmd4.Connection.Open() 'open connection
        rst2 = (cmd4.ExecuteNonQuery)
        cnn4.Close()

        ' After the delete this query returns no rows, but it gives detailfile1 the invd2 columns
        ' that NewRow needs. Clear then empties it.
        detailfile1.Clear()
        sqlstring = "SELECT * FROM invd2 where shop = '" & shopno & "' and inv_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by shop, inv_no, row_seq "
        opensqldbase(sqlstring, detailfile1, detailmsg)
        detailfile1.Clear()
        'update detail record
        myGridTable.AcceptChanges()
        Gridmaxrow = myGridTable.Rows.Count - 1
        thisrow = -1
        ' thisrow counts only the kept rows. It indexes both detailfile1 and DataGrid1, while
        ' myGridTable is still read with i.
        For i = 0 To Gridmaxrow
            If myGridTable.Rows(i).RowState <> DataRowState.Deleted Then
                ' A grid row whose product code in column 1 is null, blank or "0" is deleted from
                ' the grid and not saved.
                If IsDBNull(myGridTable.Rows(i).Item(1)) Then
                    myGridTable.Rows(i).Delete()
                Else
                    If Trim(myGridTable.Rows(i).Item(1)) = "" Then
                        myGridTable.Rows(i).Delete()
                    Else
                        If myGridTable.Rows(i).Item(1) = "0" Then
                            myGridTable.Rows(i).Delete()
                        Else
                            thisrow = thisrow + 1
                            detailrow = detailfile1.NewRow
                            detailrow.Item(0) = shopno
                            detailrow.Item(1) = textbox(0).Text
                            detailfile1.Rows.Add(detailrow)

                            For j = 0 To tableno2DispfldMax
                                If tableno2FldNo(j) <> -1 Then
                                    If Not IsDBNull(DataGrid1.Item(thisrow, j)) Then
                                        Select Case DictItem(tableno2).DfldType1(tableno2FldNo(j))
                                            Case "t"
                                                detailfile1.Rows(thisrow).Item(tableno2FldNo(j)) = DataGrid1.Item(thisrow, j)
                                            Case "n", "i"
                                                ' A numeric cell shown as "0" or "0.00" is stored as
                                                ' 0, and any other text is handed to the column to
                                                ' convert.
                                                If Not (DataGrid1.Item(thisrow, j) = "0" Or DataGrid1.Item(thisrow, j) = "0.00") Then
                                                    detailfile1.Rows(thisrow).Item(tableno2FldNo(j)) = DataGrid1.Item(thisrow, j)
                                                Else
                                                    detailfile1.Rows(thisrow).Item(tableno2FldNo(j)) = 0
                                                End If
                                            Case "d"
                                                If DataGrid1.Item(thisrow, j) <> "" Then
                                                    detailfile1.Rows(thisrow).Item(tableno2FldNo(j)) = DataGrid1.Item(thisrow, j)
                                                Else
                                                    detailfile1.Rows(thisrow).Item(tableno2FldNo(j)) = System.DBNull.Value
                                                End If
                                        End Select
                                    Else
                                        Select Case DictItem(tableno2).DfldType1(tableno2FldNo(j))
                                            Case "n", "i"
                                                detailfile1.Rows(thisrow).Item(tableno2FldNo(j)) = 0
                                            Case Else
                                                detailfile1.Rows(thisrow).Item(tableno2FldNo(j)) = System.DBNull.Value
                                        End Select
                                    End If
                                End If
                            Next j
                            'to autoinsert the updating date
                            detailfile1.Rows(thisrow).Item(4) = todate1

                            ' Line amount: column 7, then the line percentage in column 10, then
                            ' the header percentage in column 21. A null or 0 percentage means no
                            ' change, not a zero amount.
                            tempdbl = 0
                            'obtain the amount
                            If Not IsDBNull(detailfile1.Rows(thisrow).Item(7)) Then
                                If Not detailfile1.Rows(thisrow).Item(7) = 0 Then
                                    tempdbl = detailfile1.Rows(thisrow).Item(7)
                                End If
                            End If


                            'to deduct the discount amount off
                            If Not IsDBNull(detailfile1.Rows(thisrow).Item(10)) Then
                                ' For example, 33.33 at 85 gives 28.3305, which rounds to 28.33. A
                                ' header 95 then gives 26.9135, which rounds to 26.91 and is
                                ' stored in column 9.
                                If Not detailfile1.Rows(thisrow).Item(10) = 0 Then
                                    tempdbl = tempdbl * (detailfile1.Rows(thisrow).Item(10) / 100)
                                End If
                            End If
                            ' _amountDecimalFactor is used as a multiplier, not a count of digits.
                            ' With 100, 28.3305 becomes Int(2833.55) / 100 = 28.33.
                            tempdbl = Int((tempdbl * _amountDecimalFactor) + 0.5) / _amountDecimalFactor

                            If Not IsDBNull(masterfile.Rows(0).Item(21)) Then
                                If Not masterfile.Rows(0).Item(21) = 0 Then
                                    tempdbl = tempdbl * (masterfile.Rows(0).Item(21) / 100)
                                End If
                            End If
                            ' Rounding happens after each percentage step, not once at the end, so
                            ' the result can differ by a cent from rounding the product of both.
                            tempdbl = Int((tempdbl * _amountDecimalFactor) + 0.5) / _amountDecimalFactor
                            detailfile1.Rows(thisrow).Item(9) = tempdbl


                            prdstr = detailfile1.Rows(thisrow).Item(3)
                            seldt31.Clear()
                            selsqlstr31 = "SELECT * FROM product where prd_code = '" & MySqlHelper.EscapeString(prdstr) & "' order by prd_code "
                            opensqldbase(selsqlstr31, seldt31, seldbopenrst31)
                            ' Product columns 6 and 7 are copied only when exactly one product row
                            ' matches. Zero or several matches give empty strings.
                            If seldt31.Rows.Count = 1 Then
                                detailfile1.Rows(thisrow).Item(12) = seldt31.Rows(0).Item(6)
                                detailfile1.Rows(thisrow).Item(13) = seldt31.Rows(0).Item(7)
                            Else
                                detailfile1.Rows(thisrow).Item(12) = ""
                                detailfile1.Rows(thisrow).Item(13) = ""
                            End If
                            seldt32.Clear()
                            selsqlstr32 = "SELECT * FROM product2 where prd_code = '" & MySqlHelper.EscapeString(prdstr) & "' order by prd_code "
                            opensqldbase(selsqlstr32, seldt32, seldbopenrst32)
                            ' The same exactly-one rule applies to product2. Otherwise columns 14
                            ' and 15 are 0 and column 16 is DBNull.
                            If seldt32.Rows.Count = 1 Then
                                detailfile1.Rows(thisrow).Item(14) = seldt32.Rows(0).Item(4)
                                detailfile1.Rows(thisrow).Item(15) = seldt32.Rows(0).Item(5)
                                detailfile1.Rows(thisrow).Item(16) = seldt32.Rows(0).Item(6)
                            Else
                                detailfile1.Rows(thisrow).Item(14) = 0
                                detailfile1.Rows(thisrow).Item(15) = 0
                                detailfile1.Rows(thisrow).Item(16) = System.DBNull.Value
                            End If

                            '20060130 add for spec
                            detailfile1.Rows(thisrow).Item(17) = myGridTable.Rows(i).Item(9)
                            detailfile1.Rows(thisrow).Item(18) = myGridTable.Rows(i).Item(10)
                            '20070308
                            detailfile1.Rows(thisrow).Item(19) = 0
                            detailfile1.Rows(thisrow).Item(20) = 0
                            detailfile1.Rows(thisrow).Item(21) = ""

                        End If
                    End If
                End If
            End If
        Next
        sqlstring = "SELECT * FROM invd2 where shop = '" & shopno & "' and inv_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by shop, inv_no, row_seq "
        ' All kept lines are inserted in one save after the loop.
        savesqldbase(sqlstring, detailfile1, detailmsg1)

        'update stock_qty too
        'also save stock qty and inv_his here
        If (isDeposit = True And textbox(18).Text = "Y") And isPassedDeposit = False Then GoTo savedone
        ' The lines are reloaded from the database, so stock and history use the stored values,
        ' including column 11, which this method does not set.
        detailfile1.Clear()
        sqlstring = "SELECT * FROM invd2 where shop = '" & shopno & "' and inv_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by shop, inv_no, row_seq "
        opensqldbase(sqlstring, detailfile1, detailmsg)

        ' History rows of this type and invoice are loaded for their columns, and the new rows are
        ' appended to the same table.
        invhisfile.Clear()
        sqlstring = "SELECT * FROM inv_his where shop = '" & shopno & "' and inv_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' and trn_type = '600201' "
        opensqldbase(sqlstring, invhisfile, invhismsg)
        For i = 0 To detailfile1.Rows.Count - 1
            ' A zero-quantity line changes neither stock nor history. For example, an edit from 3
            ' to 5 nets 10 + 3 - 5 = 8.
            If Not detailfile1.Rows(i).Item(6) = 0 Then
                prdstr = detailfile1.Rows(i).Item(3)
                stockqtyfile.Clear()
                sqlstring = "SELECT * FROM stock_qty where shop = '" & shopno & "' and prd_code = '" & MySqlHelper.EscapeString(prdstr) & "' order by shop, prd_code "
                opensqldbase(sqlstring, stockqtyfile, stockmsg)
                If stockqtyfile.Rows.Count = 0 Then
                    detailrow = stockqtyfile.NewRow
                    detailrow.Item(0) = shopno
                    detailrow.Item(4) = 0
                    stockqtyfile.Rows.Add(detailrow)
                End If
                stockqtyfile.Rows(0).Item(1) = tempdate & ", " & temptime
                stockqtyfile.Rows(0).Item(2) = userstatus
                stockqtyfile.Rows(0).Item(3) = prdstr
                stockqtyfile.Rows(0).Item(4) -= detailfile1.Rows(i).Item(6)

                sqlstring = "SELECT * FROM stock_qty where shop = '" & shopno & "' and prd_code = '" & MySqlHelper.EscapeString(prdstr) & "' order by shop, prd_code "
                savesqldbase(sqlstring, stockqtyfile, stockmsg1)

                'update the inventory history file
                detailrow = invhisfile.NewRow
                ' Each history row takes the line date (column 4), the header creation stamp
                ' (column 5) and today's date. Columns 6 to 10 copy line columns 2, 3, 5, 6 and 9.
                detailrow.Item(0) = shopno
                detailrow.Item(1) = textbox(0).Text
                invhisfile.Rows.Add(detailrow)
                thisrow = invhisfile.Rows.Count - 1
                invhisfile.Rows(thisrow).Item(2) = detailfile1.Rows(i).Item(4)
                invhisfile.Rows(thisrow).Item(3) = masterfile.Rows(0).Item(5)
                invhisfile.Rows(thisrow).Item(4) = tempdate
                invhisfile.Rows(thisrow).Item(5) = "600201"
                invhisfile.Rows(thisrow).Item(6) = detailfile1.Rows(i).Item(2)
                invhisfile.Rows(thisrow).Item(7) = detailfile1.Rows(i).Item(3)
                invhisfile.Rows(thisrow).Item(8) = detailfile1.Rows(i).Item(5)
                invhisfile.Rows(thisrow).Item(9) = detailfile1.Rows(i).Item(6)
                invhisfile.Rows(thisrow).Item(10) = detailfile1.Rows(i).Item(9)

                ' The history amount starts from line column 11 and applies only the header
                ' percentage, with the same rounding as the line amount.
                tempdbl = 0
                'obtain the amount
                tempdbl = detailfile1.Rows(i).Item(11)

                'to deduct the discount amount off
                If Not IsDBNull(masterfile.Rows(0).Item(21)) Then
                    If Not masterfile.Rows(0).Item(21) = 0 Then
                        tempdbl = tempdbl * (masterfile.Rows(0).Item(21) / 100)
                    End If
                End If
                tempdbl = Int((tempdbl * _amountDecimalFactor) + 0.5) / _amountDecimalFactor

                invhisfile.Rows(thisrow).Item(11) = tempdbl
                invhisfile.Rows(thisrow).Item(12) = detailfile1.Rows(i).Item(14)
                invhisfile.Rows(thisrow).Item(13) = detailfile1.Rows(i).Item(12)
                invhisfile.Rows(thisrow).Item(14) = detailfile1.Rows(i).Item(13)
                invhisfile.Rows(thisrow).Item(15) = ""
            End If
        Next i
        ' With textbox 17 "Y" the stock is still deducted but no history rows are saved.
        If textbox(17).Text <> "Y" Then
            sqlstring = "SELECT * FROM inv_his where shop = '" & shopno & "' and inv_no = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' and trn_type = '600201' "
            savesqldbase(sqlstring, invhisfile, invhismsg1)
        End If
savedone:

        ' The saved message and the Sortkey update depend only on the header save result.
        If mastermsg = 0 Then
            status.Text = "發票編號: " & textbox(0).Text & " 已經儲存"
            Sortkey = textbox(0).Text
        End If


        ' invnew mode prints (unless textbox 17 is "Y"), resets the form through new_butt, and
        ' sends Tab to move focus on from the number box.
        If invnew = True Then
            '2007041
            If textbox(17).Text <> "Y" Then
                print_butt.Enabled = True
                Call print_butt.PerformClick()
            End If
            disp_cashexchange = False
            new_butt.Enabled = True
            new_butt.PerformClick()
            textbox(0).Focus()
            SendKeys.Send("{Tab 1}")
        Else
            ' Otherwise the form stays on this invoice with newflag off, so saving again takes the
            ' edit path with stock reversal.
            newflag = False
            new_butt.Enabled = False
            save_butt.Enabled = True
        End If

bye:
        ' Every early exit and every aborted error passes here to put the cursor back.
        Me.Cursor = Cursors.Default
        Exit Sub
checkerror:
        ' errcount is local and starts at 0 on each click. The first error waits 200 ms and Resume
        ' retries the failing statement.
        Beep()
        errcount = errcount + 1
        Call Sleep(200)
        If errcount <= 1 Then
            Resume
        End If
        ' Errors 75 and 52 reset the count, log, show a message and retry with no limit. Any other
        ' error is logged and shown, and the save stops.
        If Err.Number = 75 Or Err.Number = 52 Then
            ' Resetting errcount means the next error after this message gets another silent retry
            ' before any further message.
            errcount = 0
            Call writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
            MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-" & vbLf & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical)
            Resume
        Else
            Call writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
            MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-")
            Resume bye
        End If

    End Sub

End Class
