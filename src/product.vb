' Maintains product records in a MySQL database through a Windows form. At load it reads the
' product, brand and category tables into DataTables, then lets the user step through products,
' look one up by code, edit its fields, and save or delete it. Text boxes are reached through the
' textbox array and mapped to product columns by tableno1FldNo, with defaults and display masks
' taken from DictItem(tableno1). The flags textleave, texterr and newflag link the per-box
' handlers: validation sets them, and the focus-loss and text-change handlers then read the record
' or recheck brand and category. Enquiry mode makes the boxes after the code read-only and
' disables the new, save and delete buttons.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Partial Public Class product
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marks that the user has finished with a box, either by pressing Enter or by validating it.
    ''' Focus arrival and code that sets box text clear it. TextBox_TextChanged and
    ''' TextBox_LostFocus act only while it is True, and they reset it, so each follow-up runs once.
    ''' </summary>
    Dim textleave As Boolean
    ''' <summary>
    ''' Index of the box being handled; every TextBox_ and ComboBox_ routine switches on it (0 code,
    ''' 3 brand, 4 category, 9/11/13/15 barcodes, 10/12/14/16 their pack quantities).
    ''' </summary>
    Dim texti As Integer
    ''' <summary>
    ''' Validation result for the current box; TextBox_TextChanged reads the record for box 0 only
    ''' while it is False.
    ''' </summary>
    Dim texterr As Boolean

    ''' <summary>
    ''' Set True when a combo list drops down or Enter is pressed in it, and False after Escape or a
    ''' list refill.
    ''' </summary>
    Dim ChoiceKey As Boolean
    Dim UpDownkey As Boolean
    ''' <summary>
    ''' Position in seldt1 of the product on screen; -1 means none, so the next Down goes to row 0.
    ''' </summary>
    Dim rowIndex As Integer
    ''' <summary>
    ''' True from New until a successful save; it makes box 0 validation reject existing codes and
    ''' makes save insert a fresh row instead of updating the fetched one.
    ''' </summary>
    Dim newflag As Boolean

    ''' <summary>
    ''' Index into DictItem for this form's field dictionary, set at load before anything reads
    ''' DictItem.
    ''' </summary>
    Dim tableno1 As Integer
    ''' <summary>
    ''' Entry i is the product column shown in box i, used for defaults, masks, types, reading and
    ''' saving.
    ''' </summary>
    Dim tableno1FldNo() As Integer
    ''' <summary>
    ''' Highest box index (18); loops run 0 to it when box 0 is included and 1 to it otherwise.
    ''' </summary>
    Dim tableno1DispfldMax As Integer

    'load selrow1 db
    Private selsqlstr1 As String
    ''' <summary>
    ''' Product list ordered by code, used for Up/Down navigation and code lookups; selmaxrow1 is
    ''' its last row index, -1 when empty, so loops up to it then do nothing.
    ''' </summary>
    Private seldt1 As New DataTable
    Private seldbopenrst1 As Integer
    Private selmaxrow1 As Integer

    'load selrow3 db
    Private selsqlstr3 As String
    ''' <summary>
    ''' Brand list; box 3 must match column 0 of a row, and column 3 of that row is shown in
    ''' Label3a.
    ''' </summary>
    Private seldt3 As New DataTable
    Private seldbopenrst3 As Integer
    Private selmaxrow3 As Integer

    'load selrow4 db
    Private selsqlstr4 As String
    ''' <summary>
    ''' Category list; box 4 must match column 0 of a row, and column 3 of that row is shown in
    ''' Label4a.
    ''' </summary>
    Private seldt4 As New DataTable
    Private seldbopenrst4 As Integer
    Private selmaxrow4 As Integer

    ''' <summary>
    ''' Boxes in display order, so textbox(i) pairs with tableno1FldNo(i).
    ''' </summary>
    Dim textbox() As TextBox

    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents del_butt As System.Windows.Forms.Button
    Friend WithEvents save_butt As System.Windows.Forms.Button
    Friend WithEvents new_butt As System.Windows.Forms.Button
    ''' <summary>
    ''' Label3a and Label4a show the brand and category text found by validation; new_rec blanks
    ''' them.
    ''' </summary>
    Friend WithEvents Label3a As System.Windows.Forms.Label
    Friend WithEvents Label4a As System.Windows.Forms.Label

    Private Sub product_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_load | "
        ' Must be set before form_init and new_rec, since both index DictItem with it.
        tableno1 = 16
        ' The product, brand and category lists are read before any field is validated against them.
        selsqlstr1 = "SELECT * FROM product order by prd_code "
        opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
        selmaxrow1 = seldt1.Rows.Count - 1
        selsqlstr3 = "SELECT * FROM brand order by brand_code "
        opensqldbase(selsqlstr3, seldt3, seldbopenrst3)
        selmaxrow3 = seldt3.Rows.Count - 1
        selsqlstr4 = "SELECT * FROM category order by category_code "
        opensqldbase(selsqlstr4, seldt4, seldbopenrst4)
        selmaxrow4 = seldt4.Rows.Count - 1
        ' form_init calls db_init, which builds the textbox and field-map arrays the read-only
        ' loop and new_rec rely on, so it has to run first.
        form_init()
        Dim i As Integer
        If enquiry Then
            ' Starts at 1 so the code box stays editable and products can still be looked up in
            ' enquiry mode.
            For i = 1 To tableno1DispfldMax
                textbox(i).ReadOnly = True
            Next
        End If
        new_rec()
        rowIndex = -1
    End Sub

    Private Sub product_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_close | "
        ' When mainmenu is 2, closing this form opens a new mainfrm2.
        If mainmenu = 2 Then
            Dim MainForm As New mainfrm2
            MainForm.Show()
        End If
    End Sub

    Private Sub db_init()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "db_init | "
        ' Box i shows product column tableno1FldNo(i): code, names, brand, category, unit, prices,
        ' the four barcodes with their pack quantities, remark and department.
        tableno1FldNo = New Integer() {0, 3, 4, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 22, 23}
        ' Matches the last index of both arrays, which hold 19 entries each.
        tableno1DispfldMax = 18
        textbox = New TextBox() {TextBox0, TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, _
            TextBox10, TextBox11, TextBox12, TextBox13, TextBox14, TextBox15, TextBox16, TextBox17, TextBox18}
        ' Indexed like textbox; only positions 0, 3 and 4 hold combo boxes, the same boxes
        ' TextBox_DoubleClick can swap for a list.
        ComboBox = New ComboBox() {ComboBox0, Nothing, Nothing, ComboBox3, ComboBox4}
    End Sub

    Private Sub form_init()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_init | "
        ' Title is company, database, then the designer title, with the enquiry suffix and shop
        ' text appended after.
        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        If enquiry Then
            Me.Text = Me.Text & "-查詢"
        End If
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New System.Drawing.Point(20, 20)
        db_init()
    End Sub

    Private Sub new_rec()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "new_rec | "
        Dim i As Integer
        ' textleave is cleared before each assignment so the text change it raises does not
        ' trigger read_rec or brand/category checks.
        For i = 0 To tableno1DispfldMax
            textleave = False
            ' Each box gets the dictionary default of the column it maps to.
            textbox(i).Text = DictItem(tableno1).DfldDefVal(tableno1FldNo(i))
        Next
        Label3a.Text = ""
        Label4a.Text = ""
    End Sub

    Private Sub read_rec()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "read_rec | "
        Dim readdt As New DataTable
        ' Looks up the product whose code is in box 0, passing the code as a parameter.
        Dim readda As New MySqlDataAdapter("SELECT * FROM product where prd_code = @prd_code ", mysqlconnstring)
        readda.SelectCommand.Parameters.AddWithValue("@prd_code", textbox(0).Text)
        readda.Fill(readdt)
        ' When no product matches, the boxes and buttons are left exactly as they were.
        If readdt.Rows.Count = 0 Then Exit Sub
        del_butt.Enabled = False
        textleave = False
        ' Clears to defaults first, so columns that are null in the row show their default instead
        ' of the previous product's value.
        new_rec()
        Dim i As Integer
        For i = 0 To tableno1DispfldMax
            ' textleave set for boxes after the code lets brand (3) and category (4) be checked
            ' again by TextBox_TextChanged, which fills Label3a and Label4a.
            If i <> 0 Then
                textleave = True
            End If
            If IsDBNull(readdt.Rows(0).Item(tableno1FldNo(i))) = False Then
                If DictItem(tableno1).DfldMask(tableno1FldNo(i)) <> "" Then
                    ' A mask from the dictionary formats the stored value, e.g. 12.5 with mask
                    ' "0.00" shows as "12.50".
                    textbox(i).Text = Format(readdt.Rows(0).Item(tableno1FldNo(i)), DictItem(tableno1).DfldMask(tableno1FldNo(i)))
                Else
                    textbox(i).Text = readdt.Rows(0).Item(tableno1FldNo(i))
                End If
            End If
        Next
        new_butt.Enabled = True
        save_butt.Enabled = True
        del_butt.Enabled = True
        ' Enquiry mode overrides the enabling above, so a record read in enquiry can never be
        ' saved or deleted.
        If enquiry Then
            new_butt.Enabled = False
            save_butt.Enabled = False
            del_butt.Enabled = False
        End If
    End Sub

    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "new_butt_click | "
        status.Text = ""
        new_butt.Enabled = False
        del_butt.Enabled = False
        save_butt.Enabled = True
        ' Puts the form into insert mode; the code typed next is checked as a new code, and save
        ' adds a row.
        newflag = True
        new_rec()
        rowIndex = -1
        textbox(0).Focus()
    End Sub

    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "save_butt_click | "
        Dim savedt As New DataTable
        Dim saveda As New MySqlDataAdapter("SELECT * FROM product where prd_code = @prd_code ", mysqlconnstring)
        Dim savecb As New MySqlCommandBuilder(saveda)
        Dim i As Integer
        ' With debugon, runtime errors are left untrapped; otherwise they go to L1, which logs and
        ' shows the error and resumes at L0.
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo L1
        End If
        status.Text = ""
        ' A blank or all-space code is refused before any database work.
        If Trim(textbox(0).Text) = "" Then
            MsgBox("產品編號: " & textbox(0).Text & " 不可儲存")
            GoTo L0
        End If
        saveda.SelectCommand.Parameters.AddWithValue("@prd_code", textbox(0).Text)
        ' Fetches the existing row for the code; when not in new mode Rows(0) below needs it, and
        ' an error is raised if it is absent.
        saveda.Fill(savedt)
        tempdate = todate1
        temptime = Now()
        FormatTime(temptime)
        If newflag Then
            ' New mode drops anything fetched and adds one blank row, so Update issues an INSERT
            ' rather than an UPDATE.
            savedt.Clear()
            savedt.Rows.Add(savedt.NewRow())
        End If
        ' Columns 0 to 2 always get the code, the date and time joined by ", ", and userstatus.
        savedt.Rows(0).Item(0) = textbox(0).Text
        savedt.Rows(0).Item(1) = tempdate & ", " & temptime
        savedt.Rows(0).Item(2) = userstatus
        For i = 1 To tableno1DispfldMax
            ' Columns of type "t" take the box text as typed, even when empty; other columns take
            ' the text or 0 when the box is empty, e.g. a blank price is saved as 0.
            If DictItem(tableno1).DfldType1(tableno1FldNo(i)) = "t" Then
                savedt.Rows(0).Item(tableno1FldNo(i)) = textbox(i).Text
            ElseIf textbox(i).Text <> "" Then
                savedt.Rows(0).Item(tableno1FldNo(i)) = textbox(i).Text
            Else
                savedt.Rows(0).Item(tableno1FldNo(i)) = 0
            End If
        Next
        ' The command builder derives INSERT/UPDATE statements from the adapter's SELECT to write
        ' the row.
        saveda.Update(savedt)

        ' prd_key holds one row per barcode: the product's rows are replaced by the barcodes
        ' (9, 11, 13, 15) now given, each with its pack quantity (10, 12, 14, 16).
        Dim keyconn As New MySqlConnection(mysqlconnstring)
        Dim keycmd As New MySqlCommand("DELETE FROM prd_key where prd_code = @prd_code ", keyconn)
        keycmd.Parameters.AddWithValue("@prd_code", textbox(0).Text)
        keyconn.Open()
        keycmd.ExecuteNonQuery()
        ' Walks boxes 9, 11, 13 and 15; each non-blank barcode becomes a row with the pack
        ' quantity from the box after it. E.g. box 11 "ABC" and box 12 "6" give prd_key "ABC" with
        ' bar_pk 6; Val turns a blank quantity into 0.
        For i = 9 To 15 Step 2
            If Trim(textbox(i).Text) <> "" Then
                keycmd = New MySqlCommand("INSERT INTO prd_key (prd_key, prd_code, ludate, status, bar_pk) VALUES (@prd_key, @prd_code, @ludate, @status, @bar_pk)", keyconn)
                keycmd.Parameters.AddWithValue("@prd_key", Trim(textbox(i).Text))
                keycmd.Parameters.AddWithValue("@prd_code", textbox(0).Text)
                ' Uses the same date-time text written to the product row.
                keycmd.Parameters.AddWithValue("@ludate", savedt.Rows(0).Item(1))
                keycmd.Parameters.AddWithValue("@status", userstatus)
                keycmd.Parameters.AddWithValue("@bar_pk", Val(textbox(i + 1).Text))
                keycmd.ExecuteNonQuery()
            End If
        Next
        keyconn.Close()
        ' Only a new code changes the product list, so only then is it reloaded for navigation and
        ' duplicate checks.
        If newflag Then
            opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
        End If
        status.Text = "產品編號: " & textbox(0).Text & " 已經儲存"
        ' Later saves of the same record update it instead of inserting again.
        newflag = False
L0:     new_butt.Enabled = True
        Exit Sub
L1:     writeerrlog(Me.Name, Err.Number & " " & Err.Description & " " & textbox(0).Text & "-save-")
        MsgBox(Err.Number & " " & Err.Description & " " & textbox(0).Text & "-")
        Resume L0
    End Sub

    Private Sub del_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles del_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "del_butt_click | "
        Beep()
        Beep()
        'prepare sql statement
        Dim sqlstr1 As String
        Dim delresult As MsgBoxResult
        ' Answering No leaves the database and the form untouched.
        delresult = MsgBox("刪除 產品編號 :" & textbox(0).Text _
                 & vbLf & "請注意 : 會刪除產品資料, 存貨量, 成本價 等 ",
                 MsgBoxStyle.YesNo, "刪除產品編號")
        If delresult = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim updcnt1, updcnt2, updcnt3, updcnt4, updcnt5 As Integer
        Dim delcmd1, delcmd2, delcmd3, delcmd4, delcmd5 As MySqlCommand
        Dim deladpt1, deladpt2, deladpt3, deladpt4, deladpt5 As MySqlDataAdapter
        Dim delconn1, delconn2, delconn3, delconn4, delconn5 As MySqlConnection
        Dim sqlstr2, sqlstr3, sqlstr4, sqlstr5 As String
        ' Kept because new_rec clears box 0 before the final status message.
        Dim delcode As String = textbox(0).Text

        status.Text = ""
        ' Each of the five deletes (product, prd_key, product2, stock_qty, product4) runs on its
        ' own connection in this order. A MySqlException ends the sequence at that statement, logs
        ' and reports it with the code, and leaves the form as it was.
        Try
            '   delete
            'prepare sql statement
            delconn1 = New MySqlConnection(mysqlconnstring)
            sqlstr1 = "delete from product where prd_code = @prd_code "
            delcmd1 = New MySqlCommand(sqlstr1, delconn1)
            delcmd1.Parameters.AddWithValue("@prd_code", textbox(0).Text)
            delcmd1.Connection.Open()
            updcnt1 = delcmd1.ExecuteNonQuery()
            delconn1.Close()

            delconn2 = New MySqlConnection(mysqlconnstring)
            sqlstr2 = "DELETE FROM prd_key where prd_code = @prd_code "
            delcmd2 = New MySqlCommand(sqlstr2, delconn2)
            delcmd2.Parameters.AddWithValue("@prd_code", textbox(0).Text)
            delcmd2.Connection.Open()
            updcnt2 = delcmd2.ExecuteNonQuery()
            delconn2.Close()

            delconn3 = New MySqlConnection(mysqlconnstring)
            sqlstr3 = "DELETE FROM product2 where prd_code = @prd_code "
            delcmd3 = New MySqlCommand(sqlstr3, delconn3)
            delcmd3.Parameters.AddWithValue("@prd_code", textbox(0).Text)
            delcmd3.Connection.Open()
            updcnt3 = delcmd3.ExecuteNonQuery()
            delconn3.Close()

            delconn4 = New MySqlConnection(mysqlconnstring)
            sqlstr4 = "DELETE FROM stock_qty where prd_code = @prd_code "
            delcmd4 = New MySqlCommand(sqlstr4, delconn4)
            delcmd4.Parameters.AddWithValue("@prd_code", textbox(0).Text)
            delcmd4.Connection.Open()
            updcnt4 = delcmd4.ExecuteNonQuery()
            delconn4.Close()

            delconn5 = New MySqlConnection(mysqlconnstring)
            sqlstr5 = "DELETE FROM product4 where prd_code = @prd_code "
            delcmd5 = New MySqlCommand(sqlstr5, delconn5)
            delcmd5.Parameters.AddWithValue("@prd_code", textbox(0).Text)
            delcmd5.Connection.Open()
            updcnt5 = delcmd5.ExecuteNonQuery()
            delconn5.Close()
        Catch ex As MySqlException
            writeerrlog(Me.Name, ex.Message & " " & delcode & "-delete-")
            MsgBox(ex.Message & " " & delcode)
            Exit Sub
        Finally
            ' Runs on both paths, including the Exit Sub in Catch; connections never created are
            ' Nothing and are skipped.
            For Each delconn As MySqlConnection In {delconn1, delconn2, delconn3, delconn4, delconn5}
                If delconn IsNot Nothing Then delconn.Close()
            Next
        End Try

        new_butt.Enabled = True
        save_butt.Enabled = False

        del_butt.Enabled = False

        new_rec()
        rowIndex = -1
        textbox(0).Focus()
        ' The list reload and the success message happen only when a product row was actually
        ' removed.
        If updcnt1 > 0 Then
            opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
            status.Text = "產品編號: " & delcode & " 已經刪除"
        End If
    End Sub

    Private Sub exit_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "exit_butt_click | "
        Me.Close()
    End Sub

    Private Sub up_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "up_butt_clock | "
        ' With no products loaded, the button does nothing.
        If seldt1.Rows.Count = 0 Then Exit Sub
        rowIndex = rowIndex - 1
        ' Clamps at the first row; from -1 (nothing shown) the index goes to -2 and then to 0.
        If rowIndex < 0 Then rowIndex = 0
        textleave = False
        ' textleave is cleared so setting the code does not fire the text-change follow-up;
        ' read_rec then loads the row directly.
        textbox(0).Text = seldt1.Rows(rowIndex).Item(0)
        read_rec()
        newflag = False

        new_butt.Enabled = True
        If enquiry Then
            new_butt.Enabled = False
            save_butt.Enabled = False

            del_butt.Enabled = False

        End If
        status.Text = ""
        textbox(0).Focus()
    End Sub

    Private Sub down_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles down_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "down_butt_click | "
        If seldt1.Rows.Count = 0 Then Exit Sub
        ' From -1 (nothing shown) Down starts at row 0 instead of skipping it.
        If rowIndex < 0 Then
            rowIndex = 0
        Else
            rowIndex = rowIndex + 1
        End If
        ' Clamps at the last row; with 5 products selmaxrow1 is 4, and pressing Down at row 4
        ' keeps row 4.
        If rowIndex >= selmaxrow1 Then rowIndex = selmaxrow1
        textleave = False
        textbox(0).Text = seldt1.Rows(rowIndex).Item(0)
        read_rec()
        newflag = False

        new_butt.Enabled = True
        If enquiry Then
            new_butt.Enabled = False
            save_butt.Enabled = False

            del_butt.Enabled = False
        End If
        status.Text = ""
        textbox(0).Focus()
    End Sub

    Private Sub TextBox_DoubleClick()

        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_boubleclick-" & texti & " | "
        ' Swaps the box for its combo list, carrying the current text over and hiding the box.
        ' Code lookup is blocked while entering a new product, and brand/category choice is
        ' blocked in enquiry mode.
        Select Case texti
            Case 0
                If newflag Then Exit Sub
                ComboBox(texti).Text = textbox(texti).Text
                textbox(texti).Text = ""
                ComboBox(texti).Visible = True
                textbox(texti).Visible = False
            Case 3
                If enquiry Then Exit Sub
                ComboBox(texti).Text = textbox(texti).Text
                textbox(texti).Text = ""
                ComboBox(texti).Visible = True
                textbox(texti).Visible = False

            Case 4
                If enquiry Then Exit Sub
                ComboBox(texti).Text = textbox(texti).Text
                textbox(texti).Text = ""
                ComboBox(texti).Visible = True
                textbox(texti).Visible = False

        End Select
    End Sub

    Private Sub TextBox_GotFocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_gotfocus-" & texti & " | "
        ' Arriving in a box cancels any pending follow-up from the previous one.
        textleave = False
        status.Text = ""
    End Sub


    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_keydown-" & texti & " | "
        keypress1s(keypress2)
    End Sub

    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_keypress-" & texti & " | "
        ' Enter marks the box finished, so the next text-change or focus-loss runs the follow-up.
        If keyascii = 13 Then
            textleave = True

        End If
        Select Case texti
            ' Price boxes and pack-quantity boxes pass each key to checknum1; barcode boxes take
            ' any key.
            Case 6, 7, 8, 10, 12, 14, 16
                Call checknum1(keyascii)
            Case 9
            Case 11
            Case 13
            Case 15


        End Select
    End Sub

    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_validating-" & texti & " | "
        ' Starts clean and marks the box finished; each failing check below clears textleave again
        ' and sets texterr.
        texterr = False
        ' don't allow exit from the textbox until a validate & change
        ' means before lost focus
        textleave = True
        Select Case texti
            Case 0
                ' "0", "d" and "D" are treated as an empty code, and an empty code passes without
                ' checks.
                If textbox(0).Text = "0" Then textbox(0).Text = ""
                If textbox(0).Text = "d" Then textbox(0).Text = ""
                If textbox(0).Text = "D" Then textbox(0).Text = ""
                If textbox(0).Text = "" Then Exit Select
                If textbox(0).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("產品編號: " & textbox(0).Text & " 不能有空白存在")
                    Exit Select
                End If
                ' Converted to upper case before every comparison below.
                textbox(texti).Text = StrConv(textbox(texti).Text, VbStrConv.Uppercase)
                Dim i, j, k As Integer
                Dim found As Boolean
                Dim s1 As String
                ' For a new code, a match in the product list is an error. CheckBarCode is then
                ' consulted: when it returns True and s1 no longer equals the typed code, the code
                ' clashes with an existing barcode.
                If newflag Then
                    For i = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            texterr = True
                            textleave = False
                            MsgBox("產品編號: " & textbox(0).Text & " 已經存在")
                            Exit For
                        End If
                    Next i
                    s1 = textbox(0).Text
                    If ProgramRoutines.CheckBarCode(s1, k) Then
                        If s1 <> textbox(0).Text Then
                            texterr = True
                            textleave = False
                            MsgBox("條碼編號: " & textbox(texti).Text & " 已經存在")
                            Exit Select
                        End If
                    End If
                Else
                    ' In edit mode GEN and BGEN are refused as codes.
                    If textbox(0).Text = "GEN" Then
                        texterr = True
                        textleave = False
                        MsgBox("產品編號: 不可以用 GEN")
                        Exit Select
                    End If
                    If textbox(0).Text = "BGEN" Then
                        texterr = True
                        textleave = False
                        MsgBox("產品編號: 不可以用 BGEN")
                        Exit Select
                    End If
                    s1 = textbox(0).Text
                    ' When CheckBarCode returns True, the box takes the value s1 holds after the
                    ' call. textleave is cleared around the assignment so the change does not
                    ' trigger read_rec early.
                    If ProgramRoutines.CheckBarCode(s1, k) Then
                        textleave = False
                        textbox(0).Text = s1
                        textleave = True
                    End If
                    found = False
                    ' A match also moves rowIndex, so Up/Down continue from the product found.
                    For i = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            found = True
                            rowIndex = i
                            Exit For
                        End If
                    Next
                    If found = False Then
                        texterr = True
                        textleave = False
                        MsgBox("產品編號: " & textbox(0).Text & " 不存在")
                    End If
                End If
                status.Text = ""
            Case 3
                If textbox(texti).Text = "" Then Exit Select
                If textbox(texti).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("品牌編號: " & textbox(texti).Text & " 不能有空白存在")
                    Exit Select
                End If
                textbox(texti).Text = StrConv(textbox(texti).Text, VbStrConv.Uppercase)
                Dim i As Integer
                Dim found As Boolean
                ' Exit For leaves i on the matching row, which the Else branch uses to show column
                ' 3 in Label3a.
                For i = 0 To selmaxrow3
                    If Trim(textbox(texti).Text) = Trim(seldt3.Rows(i).Item(0)) Then
                        found = True

                        Exit For
                    End If
                Next
                If found = False Then
                    ' In enquiry mode an unknown brand is reported but not flagged as an error.
                    If Not enquiry Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("品牌編號: " & textbox(texti).Text & " 不存在")
                Else
                    If Not IsDBNull(seldt3.Rows(i).Item(3)) Then
                        Label3a.Text = seldt3.Rows(i).Item(3)
                    Else
                        Label3a.Text = ""
                    End If
                End If
            Case 4
                If textbox(texti).Text = "" Then Exit Select
                If textbox(texti).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("產品種?: " & textbox(texti).Text & " 不能有空白存在")
                    Exit Select
                End If
                textbox(texti).Text = StrConv(textbox(texti).Text, VbStrConv.Uppercase)
                Dim i As Integer
                Dim found As Boolean
                ' Same lookup as for brand, against the category list, filling Label4a.
                For i = 0 To selmaxrow4
                    If Trim(textbox(texti).Text) = Trim(seldt4.Rows(i).Item(0)) Then
                        found = True

                        Exit For
                    End If
                Next
                If found = False Then
                    If Not enquiry Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("產品種?: " & textbox(texti).Text & " 不存在")
                Else
                    If Not IsDBNull(seldt4.Rows(i).Item(3)) Then
                        Label4a.Text = seldt4.Rows(i).Item(3)
                    Else
                        Label4a.Text = ""
                    End If
                End If


            Case 6, 7, 8, 10, 12, 14, 16
                ' Non-blank text is read as a number and reformatted with the column's mask; blank
                ' text becomes zero in that mask, e.g. mask "0.00" gives "0.00".
                If Trim(textbox(texti).Text) <> "" Then
                    If DictItem(tableno1).DfldMask(tableno1FldNo(texti)) <> "" Then
                        textbox(texti).Text = Format(CDbl(textbox(texti).Text), DictItem(tableno1).DfldMask(tableno1FldNo(texti)))
                    Else
                        textbox(texti).Text = CDbl(textbox(texti).Text)
                    End If
                Else
                    textbox(texti).Text = Format(0, DictItem(tableno1).DfldMask(tableno1FldNo(texti)))
                End If

                ' A pack quantity follows its barcode in the box before it. With a barcode
                ' present, a text of exactly "0" becomes "1", e.g. box 9 filled and box 10 "0"
                ' makes box 10 "1". Without a barcode the quantity is set to "0".
                If texti = 10 Or texti = 12 Or texti = 14 Or texti = 16 Then
                    If Trim(textbox(texti - 1).Text) <> "" Then
                        If textbox(texti).Text = "0" Then
                            textbox(texti).Text = "1"
                        End If
                    Else
                        textbox(texti).Text = "0"
                    End If
                End If
            Case 9, 11, 13, 15
                If textbox(texti).Text = "" Then Exit Select
                textbox(texti).Text = StrConv(textbox(texti).Text, VbStrConv.Uppercase)
                ' A barcode must differ from the product code and from the other three barcode
                ' boxes; each comparison skips the box being checked.
                If textbox(texti).Text = textbox(0).Text Then
                    If Not enquiry Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("條碼編號: " & textbox(texti).Text & " 不可與產品編號相同")
                    Exit Select
                End If
                If textbox(texti).Text = textbox(9).Text And Not (texti = 9) Then
                    If Not enquiry Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("條碼編號: " & textbox(texti).Text & " 重複")
                    Exit Select
                End If
                If textbox(texti).Text = textbox(11).Text And Not (texti = 11) Then
                    If Not enquiry Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("條碼編號: " & textbox(texti).Text & " 重複")
                    Exit Select
                End If
                If textbox(texti).Text = textbox(13).Text And Not (texti = 13) Then
                    If Not enquiry Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("條碼編號: " & textbox(texti).Text & " 重複")
                    Exit Select
                End If
                If textbox(texti).Text = textbox(15).Text And Not (texti = 15) Then
                    If Not enquiry Then
                        texterr = True
                    End If
                    textleave = False
                    MsgBox("條碼編號: " & textbox(texti).Text & " 重複")
                    Exit Select
                End If
                Dim s1 As String = textbox(texti).Text
                Dim k As Integer
                ' When CheckBarCode returns True and s1 differs from the product code, the barcode
                ' belongs to another product. When s1 equals the product code, it is this
                ' product's own barcode and is accepted.
                If ProgramRoutines.CheckBarCode(s1, k) Then
                    If s1 <> textbox(0).Text Then

                        If Not enquiry Then
                            texterr = True
                        End If
                        textleave = False
                        MsgBox("條碼編號: " & textbox(texti).Text & " 已經存在")
                    Else

                    End If
                Else

                End If

        End Select
    End Sub

    Private Sub TextBox_LostFocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_lostfocus-" & texti & " | "
        ' Runs the follow-up only when the box was finished and no later step cleared the flag.
        If textleave Then TextBox_TextChanged()


    End Sub
    Private Sub TextBox_TextChanged()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_textchnged-" & texti & " | "
        If textleave Then
            ' Consumed first, so the handler acts once per finished box.
            textleave = False
            Select Case texti
                Case 0
                    ' The record is read only when the code passed validation; texti is reset to 0
                    ' afterwards.
                    If Not texterr Then
                        read_rec()
                        texti = 0
                    End If
                Case 3, 4
                    ' Rechecks brand and category, which fills Label3a and Label4a when read_rec
                    ' loads a product.
                    Call TextBox_Validating(texterr)
            End Select
        End If
    End Sub
    Private Sub ComboBox_DropDown()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_dropdown-" & texti & " | "

        ChoiceKey = True

    End Sub
    Private Sub ComboBox_GotFocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_gotfocus-" & texti & " | "

        Dim i As Integer
        Dim s1, s2 As String

        ' Each time a list gets focus, its table is reloaded from the database. This refreshes the
        ' count used by navigation and validation, and the items are rebuilt as the code (via
        ' FormatString "L15" for products, "L10" for brand and category) followed by column 3 via
        ' "L40" when it is not null.
        Select Case texti
            Case 0
                ' reload selrow1 array
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1

                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow1
                    s1 = FormatString(seldt1.Rows(i).Item(0), "L15")
                    If Not IsDBNull(seldt1.Rows(i).Item(3)) Then
                        s2 = seldt1.Rows(i).Item(3)
                        s2 = FormatString(s2, "L40")
                        s1 = s1 & " " & s2
                    End If
                    ComboBox(texti).Items.Add(s1)
                Next i
                ChoiceKey = False
            Case 3
                opensqldbase(selsqlstr3, seldt3, seldbopenrst3)
                selmaxrow3 = seldt3.Rows.Count - 1

                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow3
                    s1 = FormatString(seldt3.Rows(i).Item(0), "L10")
                    If Not IsDBNull(seldt3.Rows(i).Item(3)) Then
                        s2 = seldt3.Rows(i).Item(3)
                        s2 = FormatString(s2, "L40")
                        s1 = s1 & " " & s2
                    End If
                    ComboBox(texti).Items.Add(s1)
                Next i
                ChoiceKey = False
            Case 4
                opensqldbase(selsqlstr4, seldt4, seldbopenrst4)
                selmaxrow4 = seldt4.Rows.Count - 1

                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow4
                    s1 = FormatString(seldt4.Rows(i).Item(0), "L10")
                    If Not IsDBNull(seldt4.Rows(i).Item(3)) Then
                        s2 = seldt4.Rows(i).Item(3)
                        s2 = FormatString(s2, "L40")
                        s1 = s1 & " " & s2
                    End If
                    ComboBox(texti).Items.Add(s1)
                Next i
                ChoiceKey = False

        End Select
    End Sub

    Private Sub ComboBox_KeyDown(ByVal keypress2 As String)

        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_keydown-" & texti & " | "

        ' Up, Down, Prior and Next set UpDownkey. Escape clears the choice, blanking the text and
        ' the selection.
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
        If keypress2 = "Escape" Then
            ChoiceKey = False
            ComboBox(texti).Text = ""
            ComboBox(texti).SelectedIndex = -1
        End If
    End Sub

    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_keypressn-" & texti & " | "
        ' Enter marks a choice as made and is passed to entertotab.
        If keyascii = 13 Then ChoiceKey = True
        Call entertotab(keyascii)

    End Sub

End Class
