' Saves a purchase as one header row in purchd1 and its line rows in purchd2, keyed by shop and
' purchase number. For a new purchase, the number is taken from the shop's ctrl_purchno counter
' row, and that row is advanced and written back before the header is built. An existing purchase
' must keep the number held in Sortkey. Header values come from the textbox array through
' tableno1FldNo, and line values come from DataGrid1 columns through tableno2FldNo; each value is
' converted by its DictItem field type letter. Old line rows are deleted by a parameterised
' command and rewritten from the grid, with each line filled from the product table.
Partial Public Class PurchaseForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True means the next save must issue a new purchase number. It is set back to False at the
    ''' end of any save that reaches the line-writing step.
    ''' </summary>
    Dim newflag As Boolean
    ''' <summary>
    ''' The number the header was last saved under. While newflag is False, a save whose textbox(0)
    ''' differs from it is refused.
    ''' </summary>
    Dim Sortkey As String
    Dim tableno1 As Integer
    ''' <summary>
    ''' For display slot j, this holds the purchd1 column index, or -1 when the slot is not saved.
    ''' The save loop starts at slot 1 because slot 0, the purchase number, is handled separately.
    ''' </summary>
    Dim tableno1FldNo(7) As Integer
    Dim tableno1DispfldMax As Integer
    Dim tableno2 As Integer
    ''' <summary>
    ''' Maps grid column i (0 to tableno2DispfldMax) to a purchd2 column index, with -1 meaning the
    ''' column is skipped.
    ''' </summary>
    Dim tableno2FldNo(8) As Integer
    Dim tableno2DispfldMax As Integer
    ''' <summary>
    ''' This query is re-run after a new purchase is saved, so seldt1 includes it and selmaxrow1
    ''' holds the last row index (count minus 1).
    ''' </summary>
    Private selsqlstr1 As String
    Private seldt1 As New DataTable
    Private seldbopenrst1 As Integer
    Private selmaxrow1 As Integer
    ''' <summary>
    ''' Product lookup buffer, cleared and reused for each grid line during a save.
    ''' </summary>
    Private selsqlstr31 As String
    Private seldt31 As New DataTable
    Private seldbopenrst31 As Integer
    ''' <summary>
    ''' textbox(0) holds the purchase number, and textbox(2) is overwritten with the current time on
    ''' each save.
    ''' </summary>
    Dim textbox(7) As TextBox
    Dim myGridTable As New DataTable
    Dim Gridmaxrow As Integer
    ''' <summary>
    ''' Steps run in order: validate, get or check the number, build and save the header, delete old
    ''' lines, rebuild the lines from the grid, save them. A failed header save stops before any
    ''' line is touched.
    ''' </summary>
    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "save_butt_click | "
        Dim orows As DataRow
        Dim j, i, Returnrow As Integer
        Dim newmySqlCommand As MySql.Data.MySqlClient.MySqlCommand
        Dim newmySqlConnection As MySql.Data.MySqlClient.MySqlConnection
        Dim newmySqlString As String
        Dim dt1 As New DataTable
        Dim savedbopenrst1 As Integer = 0
        Dim savedbcommandrst1 As Integer = 1
        Dim dt2 As New DataTable
        Dim savedbopenrst2 As Integer = 0
        Dim savedbcommandrst2 As Integer = 1
        Dim dt33 As New DataTable
        Dim savedbopenrst33 As Integer = 0
        Dim savedbcommandrst33 As Integer = 1
        ' With debugon, runtime errors are left unhandled and surface directly. Otherwise they go
        ' to ErrorHandler.
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo ErrorHandler
        End If
        dt1.Clear()
        Dim tablesql As String
        Dim stemp As String
        Dim resum_count As Integer
        ' Loads the existing header so that dt1 has a row to update. For a new purchase, dt1 is
        ' cleared and rebuilt later.
        tablesql = "SELECT * FROM purchd1 where shop = '" & shopno & "' and purch_no = '" & SqlLiteralText(textbox(0).Text) & "' order by shop, purch_no "
        opensqldbase(tablesql, dt1, savedbopenrst1)
        ' This runs before a number is generated, so even a new purchase needs some non-blank text
        ' here.
        If Trim(textbox(0).Text) = "" Then
            MsgBox("購貨編號: " & textbox(0).Text & " 不可儲存")
            GoTo Errorhandle2
        Else
            status.Text = ""
        End If
        Dim current_time As String
        tempdate = todate1
        temptime = Now()
        FormatDate(tempdate)
        FormatTime(temptime)
        current_time = FormatTime2(temptime)
        ' If slot 2 is mapped, the header loop below copies this time into the header.
        textbox(2).Text = current_time


        ' An empty grid stops the save before anything is written.
        If myGridTable.Rows.Count <= 0 Then
            Beep()
            Beep()
            MsgBox("沒有產品不能儲存", MsgBoxStyle.Information)
            DataGrid1.Focus()
            GoTo Errorhandle2
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim sqlstr3 As String
        Dim currentctrlno, datestr As String
        If newflag = True Then
            dt33.Clear()
            sqlstr3 = "SELECT * FROM ctrl_purchno where shop = '" & shopno & "' order by shop "
            opensqldbase(sqlstr3, dt33, savedbopenrst33)
            ' Takes the two characters at positions 3 and 4 of Formatdate2's result as the
            ' number's middle part.
            datestr = Formatdate2(tempdate).Substring(2, 2)
            ' With no counter row, the number is seeded as "1", then datestr, then "0000001". For
            ' example, datestr "07" gives "1070000001".
            If dt33.Rows.Count = 0 Then
                orows = dt33.NewRow()
                currentctrlno = "1"
                currentctrlno = New String("0"c, 6) + currentctrlno
                currentctrlno = "1" + datestr + currentctrlno
                orows(0) = tempdate & ", " & temptime
                orows(1) = userstatus
                orows(2) = shopno
                dt33.Rows.Add(orows)
            Else
                ' Column 3 of the counter row holds the next number to issue.
                currentctrlno = dt33.Rows(0).Item(3)
            End If
            dt33.Rows(0).Item(0) = tempdate & ", " & temptime
            dt33.Rows(0).Item(1) = userstatus
            dt33.Rows(0).Item(2) = shopno
            ' Stores the issued number plus 1, so "1070000001" leaves 1070000002 for the next
            ' purchase. The counter is saved before the header, so the number is used up even if
            ' the header save then fails.
            dt33.Rows(0).Item(3) = CType(currentctrlno, Double) + 1
            textbox(0).Text = currentctrlno
            sqlstr3 = "SELECT * FROM ctrl_purchno where shop = '" & shopno & "' order by shop "
            savesqldbase(sqlstr3, dt33, savedbcommandrst33)
            If savedbcommandrst33 = 1 Then
                MsgBox("產生購貨編號時出現錯誤")
                GoTo Errorhandle
            End If
            ' A new header starts empty: columns 0 and 1 get the shop and number. Column 5, the
            ' creation time, is set only here.
            dt1.Clear()
            orows = dt1.NewRow()
            orows(0) = shopno
            orows(1) = textbox(0).Text
            dt1.Rows.Add(orows)
            dt1.Rows(0).Item(5) = tempdate & ", " & temptime
            Sortkey = textbox(0).Text
        Else
            If Sortkey <> textbox(0).Text Then
                MsgBox("購貨編號: " & Sortkey & " 不可更改")
                GoTo Errorhandle
            Else
                dt1.Rows(0).Item(1) = textbox(0).Text
            End If
        End If

        ' Columns 2 and 3 record the time and user of every save, new or existing.
        dt1.Rows(0).Item(2) = tempdate & ", " & temptime
        dt1.Rows(0).Item(3) = userstatus

        ' Conversion by type: "t" copies text. "n" and "i" store 0 for blank input. "d" stores
        ' DBNull for blank input. Any other type letter leaves the column unchanged.
        For j = 1 To tableno1DispfldMax
            If tableno1FldNo(j) <> -1 Then
                If Not IsDBNull(textbox(j).Text) Then
                    Dim selTableRowstring As String
                    selTableRowstring = DictItem(tableno1).DfldType1(tableno1FldNo(j))
                    Select Case selTableRowstring
                        Case "t"
                            dt1.Rows(0).Item(tableno1FldNo(j)) = textbox(j).Text
                        Case "n", "i"
                            If textbox(j).Text <> "" Then
                                dt1.Rows(0).Item(tableno1FldNo(j)) = textbox(j).Text
                            Else
                                dt1.Rows(0).Item(tableno1FldNo(j)) = 0
                            End If
                        Case "d"
                            If textbox(j).Text <> "" Then
                                dt1.Rows(0).Item(tableno1FldNo(j)) = textbox(j).Text
                            Else
                                dt1.Rows(0).Item(tableno1FldNo(j)) = System.DBNull.Value
                            End If
                    End Select
                Else
                    Dim selTableRowstring As String
                    selTableRowstring = DictItem(tableno1).DfldType1(tableno1FldNo(j))
                    Select Case selTableRowstring
                        Case "n", "i"
                            dt1.Rows(0).Item(tableno1FldNo(j)) = 0
                        Case Else
                            dt1.Rows(0).Item(tableno1FldNo(j)) = System.DBNull.Value
                    End Select
                End If
            End If
        Next
        ' Column 15 is cleared on every save. Columns 14 and 15 are later copied into each line's
        ' columns 15 and 16.
        dt1.Rows(0).Item(15) = ""
        tablesql = "SELECT * FROM purchd1 where shop = '" & shopno & "' and purch_no = '" & SqlLiteralText(textbox(0).Text) & "' order by shop, purch_no "
        savesqldbase(tablesql, dt1, savedbcommandrst1)
        If savedbcommandrst1 <> 0 Then
            MsgBox("購貨編號: " & textbox(0).Text & " 儲存時出現錯誤")
            GoTo Errorhandle
        End If
        If newflag Then
            opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
        End If

        ' Deletes all existing lines for this number and then rebuilds them. As a result, lines
        ' removed from the grid no longer exist after the save.
        newmySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(mysqlconnstring)
        newmySqlString = "DELETE FROM purchd2 where shop = ?shop and purch_no = ?purch_no "
        newmySqlCommand = New MySql.Data.MySqlClient.MySqlCommand(newmySqlString, newmySqlConnection)
        newmySqlCommand.Parameters.Add(New MySql.Data.MySqlClient.MySqlParameter("?shop", shopno))
        newmySqlCommand.Parameters.Add(New MySql.Data.MySqlClient.MySqlParameter("?purch_no", textbox(0).Text))
        newmySqlCommand.Connection.Open()
        Returnrow = newmySqlCommand.ExecuteNonQuery()
        newmySqlConnection.Close()
        dt2.Clear()
        ' Loads purchd2 only to get its column layout, then clears it, so every grid line is added
        ' as a new row.
        tablesql = "SELECT * FROM purchd2 where shop = '" & shopno & "' and purch_no = '" & SqlLiteralText(textbox(0).Text) & "' order by shop, purch_no, row_seq "
        opensqldbase(tablesql, dt2, savedbopenrst2)
        dt2.Clear()
        ' AcceptChanges drops rows already marked Deleted, so Gridmaxrow counts only live rows.
        ' Any Delete in the loop below only marks a row, which keeps the indexes stable.
        myGridTable.AcceptChanges()
        Gridmaxrow = myGridTable.Rows.Count - 1
        ' Counts only the kept lines. It indexes both dt2 and the DataGrid1 row being read.
        Dim datagridrow As Integer = -1
        For j = 0 To Gridmaxrow
            If myGridTable.Rows(j).RowState <> DataRowState.Deleted Then
                ' A line whose column 1 is null, blank or "0" is treated as empty: it is marked
                ' Deleted and skipped through errhand1.
                If IsDBNull(myGridTable.Rows(j)(1)) Then
                    myGridTable.Rows(j).Delete()
                    GoTo errhand1
                End If
                If Trim(CStr(myGridTable.Rows(j).Item(1))) = "" Then
                    myGridTable.Rows(j).Delete()
                    GoTo errhand1
                End If
                If myGridTable.Rows(j).Item(1) = "0" Then
                    myGridTable.Rows(j).Delete()
                    GoTo errhand1
                End If
                datagridrow = datagridrow + 1
                orows = dt2.NewRow()
                orows(0) = shopno
                orows(1) = textbox(0).Text
                dt2.Rows.Add(orows)
                For i = 0 To tableno2DispfldMax
                    If tableno2FldNo(i) <> -1 Then
                        If Not IsDBNull(DataGrid1.Item(datagridrow, i)) Then
                            Dim selTableRowstring As String
                            selTableRowstring = DictItem(tableno2).DfldType1(tableno2FldNo(i))
                            Select Case selTableRowstring
                                Case "t"
                                    dt2.Rows(datagridrow).Item(tableno2FldNo(i)) = DataGrid1.Item(datagridrow, i)
                                Case "n", "i"
                                    ' Grid text "0" or "0.00" is stored as numeric 0.
                                    If Not (DataGrid1.Item(datagridrow, i) = "0" Or DataGrid1.Item(datagridrow, i) = "0.00") Then
                                        dt2.Rows(datagridrow).Item(tableno2FldNo(i)) = DataGrid1.Item(datagridrow, i)
                                    Else
                                        dt2.Rows(datagridrow).Item(tableno2FldNo(i)) = 0
                                    End If
                                Case "d"
                                    If Not (DataGrid1.Item(datagridrow, i) = "") Then
                                        dt2.Rows(datagridrow).Item(tableno2FldNo(i)) = DataGrid1.Item(datagridrow, i)
                                    Else
                                        dt2.Rows(datagridrow).Item(tableno2FldNo(i)) = System.DBNull.Value
                                    End If
                            End Select
                        Else
                            Dim selTableRowstring As String
                            selTableRowstring = DictItem(tableno2).DfldType1(tableno2FldNo(i))
                            Select Case selTableRowstring
                                Case "n", "i"
                                    dt2.Rows(datagridrow).Item(tableno2FldNo(i)) = 0
                                Case Else
                                    dt2.Rows(datagridrow).Item(tableno2FldNo(i)) = System.DBNull.Value
                            End Select

                        End If
                    End If
                Next
                ' Each line's column 2 gets todate1, not the time used for the header.
                dt2.Rows(datagridrow).Item(2) = todate1

                ' Column 4 holds the product code. Exactly one product match copies product
                ' columns 6 and 7 into line columns 11 and 12; zero or several matches leave both
                ' blank.
                stemp = dt2.Rows(datagridrow).Item(4)

                seldt31.Clear()
                selsqlstr31 = "SELECT * FROM product where prd_code = '" & SqlLiteralText(stemp) & "' order by prd_code "
                opensqldbase(selsqlstr31, seldt31, seldbopenrst31)
                If seldt31.Rows.Count = 1 Then
                    dt2.Rows(datagridrow).Item(11) = seldt31.Rows(0).Item(6)
                    dt2.Rows(datagridrow).Item(12) = seldt31.Rows(0).Item(7)
                Else
                    dt2.Rows(datagridrow).Item(11) = ""
                    dt2.Rows(datagridrow).Item(12) = ""
                End If

                dt2.Rows(datagridrow).Item(13) = "" 'there is no account 2 fields input in this system

                ' Each line gets the header's user from column 3.
                dt2.Rows(datagridrow).Item(14) = dt1.Rows(0).Item(3)

                dt2.Rows(datagridrow).Item(15) = dt1.Rows(0).Item(14) ' mpay_no
                dt2.Rows(datagridrow).Item(16) = dt1.Rows(0).Item(15) ' mpay_rowseq

            End If
errhand1:
        Next

        tablesql = "SELECT * FROM purchd2 where shop = '" & shopno & "' and purch_no = '" & SqlLiteralText(textbox(0).Text) & "' order by shop, purch_no, row_seq "
        savesqldbase(tablesql, dt2, savedbcommandrst2)
        ' The result starts at 1 and only a 0 from savesqldbase counts as saved. The status shows
        ' only when the header and the lines were written.
        If savedbcommandrst1 = 0 And savedbcommandrst2 = 0 Then
            status.Text = "購貨編號: " & textbox(0).Text & " 已經儲存"
            Sortkey = textbox(0).Text

        Else
            MsgBox("購貨編號: " & textbox(0).Text & " 儲存時出現錯誤")
        End If
        ' The buttons and newflag are reset whether or not the line save succeeded.
        newflag = False
        new_butt.Enabled = True
        save_butt.Enabled = True
        del_butt.Enabled = False
        print_butt.Enabled = True
        posting_butt.Enabled = True
' Validation exits and Resume Errorhandle both end here, so the wait cursor is always restored.
Errorhandle2:
Errorhandle:
        Me.Cursor = Cursors.Default
        Exit Sub
ErrorHandler:
        Beep()
        ' resum_count starts at 0, so the first error retries the failing statement once after 200
        ' ms. Errors 75 and 52 reset the count and retry after the message, so they can repeat
        ' without limit. Other errors are logged and the save stops.
        resum_count = resum_count + 1
        Sleep(200)
        ' Resume re-executes the statement that raised the error.
        If resum_count <= 1 Then Resume
        If Err.Number() = 75 Or Err.Number() = 52 Then
            resum_count = 0
            writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")

            MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-" & vbLf & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical)
            Resume
        End If
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
        MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-")
        ' Exits through the cursor reset without retrying.
        Resume Errorhandle
    End Sub
    ''' <summary>
    ''' Escapes text for a single-quoted SQL literal. Backslashes are doubled, quotes are doubled,
    ''' and NUL becomes \0, so a'b\c becomes a''b\\c. Nothing yields an empty string.
    ''' </summary>
    Private Function SqlLiteralText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("\", "\\").Replace("'", "''").Replace(ChrW(0), "\0")
    End Function
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents new_butt As System.Windows.Forms.Button
    Friend WithEvents save_butt As System.Windows.Forms.Button
    Friend WithEvents del_butt As System.Windows.Forms.Button
    Friend WithEvents print_butt As System.Windows.Forms.Button
    Friend WithEvents posting_butt As System.Windows.Forms.Button
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
End Class
