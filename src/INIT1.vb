Imports MySql.Data.MySqlClient
Imports System.Security.Cryptography
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Windows.Forms

''' <summary>
''' Members of a module are shared by the whole program, so the fields at the end of this module act
''' as global state. dictmain fills DictItem, and opensqldbase, savesqldbase, writeerrlog and
''' CheckFld read mysqlconnstring, dbPath1, SysKey and the other settings, which must be assigned
''' before any of these routines is called.
''' </summary>
Module Init1

    ''' <summary>
    ''' Blocks the calling thread for the given number of milliseconds. On the UI thread, the form
    ''' stops repainting for that time.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' For KeyPress handlers that pass an ASCII code: Enter (13) is turned into a Tab. The code is
    ''' set to 0 so the caller drops the key and the control never receives the Enter itself.
    ''' </summary>
    Public Sub entertotab(ByRef keyascii As Short)
        ' Only code 13 is changed; every other key passes through untouched. Because the cancelled
        ' key is 0, a KeyPress handler can call this first and still pass the result to one of the
        ' checknum filters, which also turn 0 into 0.
        If keyascii = 13 Then
            keyascii = 0
            ' SendKeys sends to whichever window has focus, so this must run while the form is
            ' active.
            SendKeys.Send("{Tab}")
        End If
    End Sub

    ''' <summary>
    ''' Numeric filter. It keeps backspace, digits 0-9 and the characters + , - . (ASCII 43 to 57
    ''' minus 47, which is '/'). Anything else is set to 0. Only single keystrokes are checked, so
    ''' text such as "1.2.3" or "--" can still be typed.
    ''' </summary>
    Public Sub checknum1(ByRef keyascii As Short)
        ' Each branch either leaves keyascii as it is or sets it to 0, so the caller only has to
        ' test for 0. Example: '7' (55) is inside 43 to 57 and is not 47, so it passes; 'a' (97)
        ' falls through to the Else and becomes 0.
        If keyascii = 8 Then '<Back Space>
            '   valid
        ElseIf keyascii >= 43 And keyascii <= 57 Then
            ' 47 lies inside the accepted 43 to 57 range, so it has to be removed here, after the
            ' range test has let it through.
            If keyascii = 47 Then
                keyascii = 0
            End If
        Else
            ' Control keys other than backspace also land here. Enter (13) and Tab (9) are
            ' therefore swallowed by this filter unless they are handled before it is called.
            keyascii = 0
        End If
    End Sub
    ''' <summary>
    ''' The same filter as checknum1, with '*' (42) also allowed.
    ''' </summary>
    Public Sub checknum2(ByRef keyascii As Short)
        ' Tested in the same order as checknum1. '*' needs its own branch because 42 lies just
        ' below the 43 to 57 range.
        If keyascii = 8 Then '<Back Space>
            '   valid
        ElseIf keyascii = 42 Then
            '   valid
        ElseIf keyascii >= 43 And keyascii <= 57 Then
            ' As in checknum1, '/' passes the range test and is rejected here.
            If keyascii = 47 Then
                keyascii = 0
            End If
        Else
            ' Letters, space and control keys other than backspace become 0. Example: space (32)
            ' is dropped here, while checknum3 keeps it.
            keyascii = 0
        End If
    End Sub
    ''' <summary>
    ''' Keeps digits, space and backspace only. There is no sign or decimal point, so only whole
    ''' numbers can be typed.
    ''' </summary>
    Public Sub checknum3(ByRef keyascii As Short)
        ' Example: '-' (45) and '.' (46) match no branch, so they fall through to the Else and
        ' become 0. A negative or fractional number cannot be typed through this filter.
        If keyascii = 8 Then '<Back Space>
            '   valid
        ElseIf keyascii = 32 Then
            '   valid
        ElseIf keyascii >= 48 And keyascii <= 57 Then
        Else
            ' Everything outside backspace, space and the digit range 48 to 57 ends here.
            keyascii = 0
        End If
    End Sub
    ''' <summary>
    ''' Unlike checknum1, '/' is kept, because 47 matches the branch above before the range test is
    ''' reached. It keeps backspace, + , - . / and digits.
    ''' </summary>
    Public Sub checknum4(ByRef keyascii As Short)
        ' Example: for a date typed as 12/05, all five keys pass. The digits pass through the
        ' range test, and '/' passes through the branch just below.
        If keyascii = 8 Then '<Back Space>
            '   valid
        ElseIf keyascii = 47 Then
            '   valid
        ElseIf keyascii >= 43 And keyascii <= 57 Then
            If keyascii = 47 Then
                keyascii = 0
            End If
        Else
            ' Letters, space, '*' and control keys other than backspace are set to 0 here.
            keyascii = 0
        End If
    End Sub
    ''' <summary>
    ''' Appends one line per call to errlog.txt in dbPath1, creating the file if it is missing. The
    ''' fields are the timestamp, userstatus, pgm and msg, separated by ", ". Commas inside msg are
    ''' not escaped, so the line cannot be split back into its fields reliably. Now is written in
    ''' the current culture's date format.
    ''' </summary>
    Public Sub writeerrlog(ByVal pgm As String, ByVal msg As String)
        ' FreeFile hands out the next unused VB file number. File numbers are shared by the whole
        ' process, so a fixed number could collide with a file that other code already has open.
        ' There is no error handler here: if FileOpen fails, for example because dbPath1 names a
        ' missing folder, the exception reaches the caller and no line is written.
        Dim filenum1 As Integer

        'Open 一個檔案供 Output
        filenum1 = FreeFile()

        ' dbPath1 is joined directly to the file name, so it must end with a path separator.
        FileOpen(filenum1, dbPath1 & "errlog.txt", OpenMode.Append)

        ' Write Filename1 to file
        PrintLine(filenum1, Now & ", " & userstatus & ", " & pgm & ", " & msg)
        ' Close 檔案
        Dim errnum As String
        errnum = ErrorToString(Err.Number)

        ' FileClose flushes the appended line to disk and releases the number, so the next
        ' FreeFile call can hand it out again.
        FileClose(filenum1)
    End Sub
    ''' <summary>
    ''' Takes a key name such as "Enter" or "F12" and turns navigation keys into focus moves.
    ''' "+{Tab}" is Shift+Tab, which moves to the previous control.
    ''' </summary>
    Public Sub keypress1s(ByRef keypress1 As String)
        ' The four tests are separate If blocks rather than ElseIf, but the names differ, so at
        ' most one SendKeys runs per call. Any other key name is ignored.
        If keypress1 = "Enter" Then
            SendKeys.Send("{Tab}")
        End If
        ' Up moves focus backwards and Down moves it forwards, so the arrow keys walk the controls
        ' in tab order in both directions.
        If keypress1 = "Up" Then
            SendKeys.Send("+{Tab}")
        End If
        If keypress1 = "Down" Then
            SendKeys.Send("{Tab}")
        End If
        If keypress1 = "F12" Then
            ' "%s" is Alt+S. It triggers whichever control on the active form has S as its access
            ' key.
            SendKeys.Send("%s") 'save and exit
        End If
    End Sub
    ''' <summary>
    ''' Types a payment code followed by Tab into the focused control. The text is sent as
    ''' keystrokes, so any KeyPress filter on that control also applies to it.
    ''' </summary>
    Public Sub keypress2s(ByRef keypress2 As String)
        ' Each key name maps to one fixed code. Any name other than F2 to F6 sends nothing, and
        ' several names in a row each type their own code.
        If keypress2 = "F2" Then
            SendKeys.Send("CASH{Tab}")
        End If
        If keypress2 = "F3" Then
            SendKeys.Send("EPS{Tab}")
        End If
        If keypress2 = "F4" Then
            SendKeys.Send("VISA{Tab}")
        End If
        If keypress2 = "F5" Then
            SendKeys.Send("MASTER{Tab}")
        End If
        If keypress2 = "F6" Then
            SendKeys.Send("AE{Tab}")
        End If
    End Sub
    ''' <summary>
    ''' Handles only F12 and sends the same Alt+S as keypress1s, without the Enter and arrow
    ''' handling. Every other key name is ignored.
    ''' </summary>
    Public Sub keypress3s(ByRef keypress2 As String)
        If keypress2 = "F12" Then
            SendKeys.Send("%s") 'save and exit
        End If
    End Sub
    ''' <summary>
    ''' Handles only F11. Every other key name is ignored.
    ''' </summary>
    Public Sub keypress4s(ByRef keypress2 As String)
        If keypress2 = "F11" Then
            ' "%v" is Alt+V. It triggers the control on the active form whose access key is V.
            SendKeys.Send("%v") 'view Invoice No.
        End If
    End Sub

    ''' <summary>
    ''' Runs sqlstr on a new connection and loads any result into dt, setting dbopenrst to the row
    ''' count. It is also used for DROP, CREATE, ALTER and SHOW; statements without a result set
    ''' leave dbopenrst at 0. The adapter opens and closes the connection itself during Fill.
    ''' </summary>
    Public Sub opensqldbase(ByVal sqlstr As String, ByRef dt As DataTable, ByRef dbopenrst As Integer)
        ' A new adapter and a new connection are created on every call, so no connection state is
        ' kept between calls in this module.
        Dim da As New MySqlDataAdapter

        ' Set before Fill, so if Fill throws, the caller's variable already reads 0.
        dbopenrst = 0
        ' mysqlconnstring must be set before the first call. The connection is only created here;
        ' Fill opens it below.
        Dim msconn As New MySqlConnection(mysqlconnstring)
        ' sqlstr is sent to the server unchanged. Any value built into it must therefore already
        ' be quoted and escaped by the caller.
        da.SelectCommand = New MySqlCommand(sqlstr, msconn)
        ' Clear removes rows but keeps dt's columns. Fill then adds any new result columns beside
        ' the old ones, so a reused DataTable should only receive queries with the same columns.
        dt.Clear()
        ' Fill opens the closed connection, runs the command and closes it again. A SQL or
        ' connection error raises an exception that reaches the caller before dbopenrst is
        ' updated, so the caller's count stays 0.
        da.Fill(dt)

        ' For a SELECT, this counts only the rows of this query, because dt was cleared first.
        ' Example: a select matching 12 rows sets dbopenrst to 12, whatever dt held before.
        dbopenrst = dt.Rows.Count
        ' The adapter is disposed once Fill has finished. The rows stay in dt, which belongs to
        ' the caller.
        da.Dispose()
    End Sub
    ''' <summary>
    ''' Writes the pending changes in dt back to the table that sqlstr selects. dbsaveerr is 1 on
    ''' entry and becomes 0 only when Update reports at least one row written. A dt with no changes
    ''' therefore leaves it at 1. sqlstr must select a single table including its key columns,
    ''' because the command builder derives UPDATE and DELETE from the select.
    ''' </summary>
    Public Sub savesqldbase(ByVal sqlstr As String, ByVal dt As DataTable, ByRef dbsaveerr As Integer)
        ' The adapter is the one object that holds the select and the generated commands, so the
        ' schema read and the Update must both go through it.
        Dim da As New MySqlDataAdapter
        Dim rowsWritten As Integer, dbconn As MySqlConnection, dt1 As New DataTable, mscb As MySqlCommandBuilder

        ' If any step below throws, the exception leaves before dbsaveerr is changed, so a caller
        ' that catches it still sees 1.
        dbsaveerr = 1

        ' A new connection per call, built from the same global string as in opensqldbase.
        dbconn = New MySqlConnection(mysqlconnstring)
        ' Opened here so that the schema read, the command builder and Update all use this one
        ' connection.
        dbconn.Open()
        ' sqlstr decides both which table is written and which columns the generated INSERT,
        ' UPDATE and DELETE contain.
        da.SelectCommand = New MySqlCommand(sqlstr, dbconn)

        ' The builder attaches itself to da and supplies the INSERT, UPDATE and DELETE commands
        ' when Update runs. It can only build UPDATE and DELETE when the select returns a primary
        ' or unique key column.
        mscb = New MySqlCommandBuilder(da)
        dt1.Clear()
        ' This Fill only reads the select's schema. The rows are cleared, and dt1 is then replaced
        ' by the caller's dt.
        da.Fill(dt1)
        dt1.Clear()
        ' From here on, dt1 and dt are the same object. The RowState changes that Update makes are
        ' therefore seen in the caller's table.
        dt1 = dt
        ' Update sends only the rows of dt whose RowState is Added, Modified or Deleted, and marks
        ' them Unchanged afterwards, so an immediate second call writes nothing. A modified or
        ' deleted row that matches no row in the database raises a concurrency exception.
        rowsWritten = da.Update(dt1)
        ' Update returns the total number of rows affected by inserts, updates and deletes
        ' together. Example: two inserted rows and one deleted row give 3, and dbsaveerr becomes
        ' 0.
        If rowsWritten <> 0 Then
            dbsaveerr = 0
        End If
        ' Disposing the adapter does not close dbconn; the next line closes it.
        da.Dispose()
        dbconn.Close()
    End Sub
    ''' <summary>
    ''' Reads from the Access file dbname in dbPath1 through the Jet 4.0 provider, which loads only
    ''' in a 32-bit process. It follows the same contract as opensqldbase: dt is cleared first and
    ''' dbopenrst gets the row count.
    ''' </summary>
    Public Sub FillAccessTable(ByVal dbname As String, ByVal sqlstr As String, ByRef dt As DataTable, ByRef dbopenrst As Integer)
        ' msconn here holds the connection string, not a connection object.
        Dim msconn As String = ""
        dbopenrst = 0
        ' dbname is appended directly to dbPath1. Example: with dbPath1 ending in a separator and
        ' dbname "shop.mdb", the Data Source is shop.mdb inside the dbPath1 folder.
        msconn = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & dbPath1 & dbname & ";"
        ' The Jet database password is taken from the global datapasswd1, which must be set before
        ' this is called.
        msconn = msconn & "Jet OLEDB:Database Password = " & datapasswd1 & ";"


        ' Given a connection string, the adapter builds and owns its own connection, and opens and
        ' closes it inside Fill.
        Dim da As New OleDbDataAdapter(sqlstr, msconn)
        dt.Clear()
        ' A missing file, a wrong password or bad SQL raises an OleDbException here. It reaches
        ' the caller with dbopenrst still 0.
        da.Fill(dt)

        ' Counts only the rows from this query, because dt was cleared above.
        dbopenrst = dt.Rows.Count
        da.Dispose()
    End Sub
    ''' <summary>
    ''' The Access counterpart of savesqldbase, with the same dbsaveerr meaning: 0 when Update wrote
    ''' at least one row. No connection is opened here; the adapter opens and closes one itself for
    ''' Fill and again for Update.
    ''' </summary>
    Public Sub savemdbdbase(ByVal dbname As String, ByVal sqlstr As String, ByRef dt As DataTable, ByRef dbsaveerr As Integer)

        'Insert or update existing record
        Dim rowsWritten As Integer
        ' Receives the select's schema only. It is then pointed at the caller's dt.
        Dim dt1 As New DataTable
        Dim msconn As String = ""

        ' Set first, so that any exception below leaves the caller's flag at 1.
        dbsaveerr = 1
        ' Same connection string as in FillAccessTable, so a change to the provider or password
        ' setting has to be made in both places.
        msconn = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & dbPath1 & dbname & ";"
        msconn = msconn & "Jet OLEDB:Database Password = " & datapasswd1 & ";"

        ' sqlstr both selects the target table and shapes the commands that the builder generates.
        Dim da As New OleDbDataAdapter(sqlstr, msconn)
        ' Supplies the INSERT, UPDATE and DELETE commands. The select must return a key column for
        ' UPDATE and DELETE to be built.
        Dim cb As New OleDbCommandBuilder(da)
        dt1.Clear()
        ' Read only for the schema. The rows are cleared, and dt1 is then replaced by the caller's
        ' dt.
        da.Fill(dt1)
        dt1.Clear()
        ' dt1 and dt are now the same table, so the RowState changes made by Update are visible to
        ' the caller.
        dt1 = dt

        ' Update opens a connection of its own, separate from the one that Fill used. The schema
        ' read and the write are therefore not in one transaction, and no transaction is used
        ' here.
        rowsWritten = da.Update(dt1)

        ' Example: one modified row gives 1 and sets dbsaveerr to 0. A table with no pending
        ' changes gives 0 and leaves it at 1.
        If rowsWritten <> 0 Then
            dbsaveerr = 0
        End If

        ' Only the adapter is disposed here. The caller keeps dt, with its rows now marked
        ' Unchanged.
        da.Dispose()
    End Sub
    ''' <summary>
    ''' Loads the data dictionary into DictItem. For each table, isDelTable drops it and
    ''' isCreateTable creates or upgrades it. SysKey "pos" selects the shop tables and "sac" the
    ''' ledger tables. guser, pgmaccess and pgmid are always loaded, but they are not dropped or
    ''' checked here.
    ''' </summary>
    Public Sub dictmain()
        ' Scratch table that is only passed to opensqldbase for the DROP statements. Its contents
        ' are not read.
        Dim DataTable2 As New DataTable
        Dim DbCount As Integer
        ' The same array variables are reused for every table, and only ReDim gives each table new
        ' storage. The variable names do not match the members the arrays end up in; the argument
        ' order noted at each constructor call decides that.
        Dim sDesc() As String, l_sDesc() As String, heading1() As String, heading2() As String, mask1() As String
        Dim fldlen() As String, type2() As String, fldpro() As String
        Dim x As Integer, fp2 As Integer
        Dim sqlstr As String
        ' These key strings are only passed as the constructor's first argument, which ClearTable
        ' overwrites. Their values therefore have no effect on the dictionary.
        Dim sT_Remark1_code As String
        Dim sCustomer_code As String
        Dim sBrand_code As String, sCategory_code As String
        Dim sPaymeth As String
        Dim sInv_no As String, sDoc_no As String
        Dim sPrd_code As String, sPrd_key As String
        Dim sPurch_no As String, sShopno As String, sShop As String, sVendor_code As String, suser_code As String
        Dim sInvno As String, spurchno As String, sPrdno As String, sSaleNo As String, sStkGRNno As String, sStkTrnno As String, sStkTakeno As String
        Dim sAcCode As String, sVoucher_No As String, sYear As String, sPgmid As String
        'load Data Dictionary in DictItem()

        'Make Catalogue Table first--------------------------------------
        If SysKey = "pos" Then
            ' Each table gets fresh arrays. DatadictInfo keeps references to these arrays, so
            ' without the ReDim two entries would share storage and the next table's fields would
            ' overwrite this one's.
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Slot numbers are set by hand and must stay within 0 to ItemMaxno (80). Two tables
            ' given the same slot overwrite each other, which is what the sac block below does
            ' with slot 1.
            x = 1 'brand
            ' The arguments are positional. sDesc becomes DfldName, l_sDesc DfldType1, heading1
            ' DfldType2, heading2 DfldType3, mask1 DfldMask, fldlen DfldDefVal and fldpro DfldVal.
            ' The first argument is cleared by ClearTable, so the table name is set on the next
            ' line.
            DictItem(x) = New DatadictInfo(sBrand_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "brand"
            ' Field 0 is the only column a fresh table is created with, and brand's unique key in
            ' CheckFld is on this column, so it carries NOT NULL.
            DictItem(x).DfldName(0) = "brand_code"
            ' Type codes read by DefDataType: t is text with DfldType2 as the varchar length, d is
            ' datetime, n is double and i is integer. DfldType3 is appended as written.
            DictItem(x).DfldType1(0) = "t"
            DictItem(x).DfldType2(0) = "10" : DictItem(x).DfldType3(0) = "NOT NULL"
            ' A d field has no DfldType2. DefDataType gives plain "datetime" and ignores any
            ' length.
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            ' In most tables ludate and status sit at positions 1 and 2. CheckFld matches columns
            ' by position, so moving them in the dictionary would rename existing columns instead
            ' of moving them.
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "brand" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "40"
            ' Caches the last field index, so it must be taken after the last field of this table
            ' is set.
            DictItemMaxfld(x) = DictItem(x).MaxFld
            ' The drop runs before CheckFld, so with both flags set the table is recreated empty
            ' from the dictionary. With only isDelTable set, the table stays dropped.
            If isDelTable = True Then
                ' opensqldbase clears the table itself as well, so this Clear only empties the
                ' scratch table early.
                DataTable2.Clear()
                ' IF EXISTS turns the drop into a no-op for a table that was never created.
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                ' DDL returns no rows, so DbCount is 0 after this call.
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                ' CheckFld runs on the array element itself, so it sees the fields set above and
                ' the name "brand".
                DictItem(x).CheckFld()
            End If

            ' Fresh arrays again. Reusing the arrays passed for brand would let category's
            ' assignments overwrite brand's fields through the shared references.
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Same four-field layout as brand. category_code is the column that CheckFld puts the
            ' unique key on.
            x = 2 'category
            DictItem(x) = New DatadictInfo(sCategory_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "category"
            DictItem(x).DfldName(0) = "category_code"
            DictItem(x).DfldType1(0) = "t"
            DictItem(x).DfldType2(0) = "10" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "category" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "40"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Thirteen fields, 0 to 12. CheckFld keys the table on customer_code alone, so each
            ' customer code occurs at most once.
            x = 3 'customer
            DictItem(x) = New DatadictInfo(sCustomer_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "customer"
            DictItem(x).DfldName(0) = "customer_code"
            DictItem(x).DfldType1(0) = "t"
            DictItem(x).DfldType2(0) = "10" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            ' customer_name is varchar(40) and customer_abbv varchar(10), following the same width
            ' pattern as the vendor table's name and abbreviation.
            DictItem(x).DfldName(3) = "customer_name" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "40"
            DictItem(x).DfldName(4) = "customer_abbv" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(4) = "10"
            DictItem(x).DfldName(5) = "tel_no" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "20"
            DictItem(x).DfldName(6) = "fax_no" : DictItem(x).DfldType1(6) = "t" : DictItem(x).DfldType2(6) = "20"
            DictItem(x).DfldName(7) = "address1" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "40"
            DictItem(x).DfldName(8) = "address2" : DictItem(x).DfldType1(8) = "t" : DictItem(x).DfldType2(8) = "40"
            DictItem(x).DfldName(9) = "address3" : DictItem(x).DfldType1(9) = "t" : DictItem(x).DfldType2(9) = "40"
            DictItem(x).DfldName(10) = "email" : DictItem(x).DfldType1(10) = "t" : DictItem(x).DfldType2(10) = "50"
            DictItem(x).DfldName(11) = "sales" : DictItem(x).DfldType1(11) = "t" : DictItem(x).DfldType2(11) = "10"
            DictItem(x).DfldName(12) = "contact_person" : DictItem(x).DfldType1(12) = "t" : DictItem(x).DfldType2(12) = "30"

            ' When isDelTable is set, the customer table and its rows are dropped before CheckFld
            ' runs on it.
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' All three columns of his_invamt's unique key in CheckFld (shop, inv_date,
            ' payment_code) are declared NOT NULL below.
            x = 6
            DictItem(x) = New DatadictInfo(sInv_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "his_invamt"
            ' This gives varchar(3) NOT NULL. Every shop column in these tables is 3 characters
            ' wide, the same as shopno in the shop table.
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            ' d plus NOT NULL gives "datetime NOT NULL", because DefDataType appends DfldType3
            ' after the type.
            DictItem(x).DfldName(3) = "inv_date" : DictItem(x).DfldType1(3) = "d" : DictItem(x).DfldType3(3) = "NOT NULL"
            DictItem(x).DfldName(4) = "payment_code" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(4) = "10" : DictItem(x).DfldType3(4) = "NOT NULL"
            ' DfldDefVal is a string array, so the 0 is stored as "0". The mask is a .NET format
            ' string: 1234.5 shows as "1,234.50".
            DictItem(x).DfldName(5) = "amt" : DictItem(x).DfldType1(5) = "n" : DictItem(x).DfldType2(5) = "12" : DictItem(x).DfldDefVal(5) = 0 : DictItem(x).DfldMask(5) = "#,###,##0.00"
            ' With "#,##0", 12345 shows as "12,345" and 0 as "0".
            DictItem(x).DfldName(6) = "NoInv" : DictItem(x).DfldType1(6) = "i" : DictItem(x).DfldType2(6) = "5" : DictItem(x).DfldDefVal(6) = 0 : DictItem(x).DfldMask(6) = "#,##0"
            ' With "####0.00", 7.8 shows as "7.80". There is no thousands separator.
            DictItem(x).DfldName(7) = "exchangerate1" : DictItem(x).DfldType1(7) = "n" : DictItem(x).DfldType2(7) = "8" : DictItem(x).DfldDefVal(7) = 0 : DictItem(x).DfldMask(7) = "####0.00"
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' The only pos table whose unique key includes trn_type. trn_type and every other
            ' column of that key are NOT NULL here.
            x = 7
            DictItem(x) = New DatadictInfo(sInv_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "inv_his"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "inv_no" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "10" : DictItem(x).DfldType3(1) = "NOT NULL"
            ' inv_date, inv_ctime and post_date have no DfldType3, so these datetime columns
            ' accept NULL.
            DictItem(x).DfldName(2) = "inv_date" : DictItem(x).DfldType1(2) = "d"
            DictItem(x).DfldName(3) = "inv_ctime" : DictItem(x).DfldType1(3) = "d"
            DictItem(x).DfldName(4) = "post_date" : DictItem(x).DfldType1(4) = "d"
            DictItem(x).DfldName(5) = "trn_type" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "20" : DictItem(x).DfldType3(5) = "NOT NULL"
            ' row_seq is NOT NULL because it is part of this table's unique key in CheckFld.
            DictItem(x).DfldName(6) = "row_seq" : DictItem(x).DfldType1(6) = "i" : DictItem(x).DfldType2(6) = "3" : DictItem(x).DfldType3(6) = "NOT NULL" : DictItem(x).DfldDefVal(6) = 0 : DictItem(x).DfldMask(6) = "##0"
            DictItem(x).DfldName(7) = "prd_code" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "15" : DictItem(x).DfldType3(7) = "NOT NULL"
            DictItem(x).DfldName(8) = "prd_desc" : DictItem(x).DfldType1(8) = "t" : DictItem(x).DfldType2(8) = "40"
            DictItem(x).DfldName(9) = "prd_qty" : DictItem(x).DfldType1(9) = "i" : DictItem(x).DfldType2(9) = "7" : DictItem(x).DfldDefVal(9) = 0 : DictItem(x).DfldMask(9) = "###,##0"
            DictItem(x).DfldName(10) = "u_price_sell" : DictItem(x).DfldType1(10) = "n" : DictItem(x).DfldType2(10) = "10" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "###,##0.00"
            DictItem(x).DfldName(11) = "amt" : DictItem(x).DfldType1(11) = "n" : DictItem(x).DfldType2(11) = "12" : DictItem(x).DfldDefVal(11) = 0 : DictItem(x).DfldMask(11) = "#,###,##0.00"
            DictItem(x).DfldName(12) = "average_cost" : DictItem(x).DfldType1(12) = "n" : DictItem(x).DfldType2(12) = "10" : DictItem(x).DfldDefVal(12) = 0 : DictItem(x).DfldMask(12) = "###,##0.00"
            DictItem(x).DfldName(13) = "prd_brand" : DictItem(x).DfldType1(13) = "t" : DictItem(x).DfldType2(13) = "10"
            DictItem(x).DfldName(14) = "prd_category" : DictItem(x).DfldType1(14) = "t" : DictItem(x).DfldType2(14) = "10"
            DictItem(x).DfldName(15) = "customer_code" : DictItem(x).DfldType1(15) = "t" : DictItem(x).DfldType2(15) = "10"
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' invd1 uses fields 0 to 29, the most of any table in this routine, so its MaxFld is
            ' 29.
            x = 8
            DictItem(x) = New DatadictInfo(sInv_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "invd1"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "inv_no" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "10" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "ludate" : DictItem(x).DfldType1(2) = "d"
            DictItem(x).DfldName(3) = "status" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "20"
            DictItem(x).DfldName(4) = "inv_date" : DictItem(x).DfldType1(4) = "d"
            DictItem(x).DfldName(5) = "inv_ctime" : DictItem(x).DfldType1(5) = "d"
            ' inv_mtime, like inv_ctime, is a plain datetime that accepts NULL.
            DictItem(x).DfldName(6) = "inv_mtime" : DictItem(x).DfldType1(6) = "d"
            DictItem(x).DfldName(7) = "salesman_code" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "5"
            ' Only invd1 gives payment_code1 a default of CASH; invh1 leaves it empty.
            DictItem(x).DfldName(8) = "payment_code1" : DictItem(x).DfldType1(8) = "t" : DictItem(x).DfldType2(8) = "10" : DictItem(x).DfldDefVal(8) = "CASH"
            ' n ignores DfldType2. The "12" is kept only in the dictionary, and the column is
            ' created as double.
            DictItem(x).DfldName(9) = "payment_receipt1" : DictItem(x).DfldType1(9) = "n" : DictItem(x).DfldType2(9) = "12" : DictItem(x).DfldDefVal(9) = 0 : DictItem(x).DfldMask(9) = "#,###,##0.00"
            DictItem(x).DfldName(10) = "cash_exchange1" : DictItem(x).DfldType1(10) = "n" : DictItem(x).DfldType2(10) = "12" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "#,###,##0.00"
            DictItem(x).DfldName(11) = "exchangerate1" : DictItem(x).DfldType1(11) = "n" : DictItem(x).DfldType2(11) = "8" : DictItem(x).DfldDefVal(11) = 0 : DictItem(x).DfldMask(11) = "####0.00"
            DictItem(x).DfldName(12) = "payment_code2" : DictItem(x).DfldType1(12) = "t" : DictItem(x).DfldType2(12) = "10"
            DictItem(x).DfldName(13) = "payment_receipt2" : DictItem(x).DfldType1(13) = "n" : DictItem(x).DfldType2(13) = "12" : DictItem(x).DfldDefVal(13) = 0 : DictItem(x).DfldMask(13) = "#,###,##0.00"
            DictItem(x).DfldName(14) = "cash_exchange2" : DictItem(x).DfldType1(14) = "n" : DictItem(x).DfldType2(14) = "12" : DictItem(x).DfldDefVal(14) = 0 : DictItem(x).DfldMask(14) = "#,###,##0.00"
            DictItem(x).DfldName(15) = "exchangerate2" : DictItem(x).DfldType1(15) = "n" : DictItem(x).DfldType2(15) = "8" : DictItem(x).DfldDefVal(15) = 0 : DictItem(x).DfldMask(15) = "####0.00"
            DictItem(x).DfldName(16) = "payment_code3" : DictItem(x).DfldType1(16) = "t" : DictItem(x).DfldType2(16) = "10"
            DictItem(x).DfldName(17) = "payment_receipt3" : DictItem(x).DfldType1(17) = "n" : DictItem(x).DfldType2(17) = "12" : DictItem(x).DfldDefVal(17) = 0 : DictItem(x).DfldMask(17) = "#,###,##0.00"
            DictItem(x).DfldName(18) = "cash_exchange3" : DictItem(x).DfldType1(18) = "n" : DictItem(x).DfldType2(18) = "12" : DictItem(x).DfldDefVal(18) = 0 : DictItem(x).DfldMask(18) = "#,###,##0.00"
            DictItem(x).DfldName(19) = "exchangerate3" : DictItem(x).DfldType1(19) = "n" : DictItem(x).DfldType2(19) = "8" : DictItem(x).DfldDefVal(19) = 0 : DictItem(x).DfldMask(19) = "####0.00"
            DictItem(x).DfldName(20) = "changeuser" : DictItem(x).DfldType1(20) = "t" : DictItem(x).DfldType2(20) = "20"
            ' The field name is spelled disc_precent, and the column carries that name. Renaming
            ' it here would make CheckFld issue a CHANGE COLUMN at this position, and the column
            ' would keep its data under the new name.
            DictItem(x).DfldName(21) = "disc_precent" : DictItem(x).DfldType1(21) = "n" : DictItem(x).DfldType2(21) = "5" : DictItem(x).DfldDefVal(21) = 0 : DictItem(x).DfldMask(21) = "#0.00"
            DictItem(x).DfldName(22) = "total_amt1" : DictItem(x).DfldType1(22) = "n" : DictItem(x).DfldType2(22) = "12" : DictItem(x).DfldDefVal(22) = 0 : DictItem(x).DfldMask(22) = "#,###,##0.00"
            DictItem(x).DfldName(23) = "total_amt2" : DictItem(x).DfldType1(23) = "n" : DictItem(x).DfldType2(23) = "12" : DictItem(x).DfldDefVal(23) = 0 : DictItem(x).DfldMask(23) = "#,###,##0.00"
            DictItem(x).DfldName(24) = "remark1" : DictItem(x).DfldType1(24) = "t" : DictItem(x).DfldType2(24) = "40"
            ' One-character flags default to "N".
            DictItem(x).DfldName(25) = "hold" : DictItem(x).DfldType1(25) = "t" : DictItem(x).DfldType2(25) = "1" : DictItem(x).DfldDefVal(25) = "N"
            DictItem(x).DfldName(26) = "deposit" : DictItem(x).DfldType1(26) = "t" : DictItem(x).DfldType2(26) = "1" : DictItem(x).DfldDefVal(26) = "N"
            DictItem(x).DfldName(27) = "deposit_date" : DictItem(x).DfldType1(27) = "d"
            DictItem(x).DfldName(28) = "deposit_amt1" : DictItem(x).DfldType1(28) = "n" : DictItem(x).DfldType2(28) = "12" : DictItem(x).DfldDefVal(28) = 0 : DictItem(x).DfldMask(28) = "#,###,##0.00"
            DictItem(x).DfldName(29) = "deposit_completed" : DictItem(x).DfldType1(29) = "t" : DictItem(x).DfldType2(29) = "1" : DictItem(x).DfldDefVal(29) = "N"

            ' Taken after field 29 is set, so DictItemMaxfld(8) is 29.
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Same 30 fields at the same positions as invd1. Only the default of payment_code1
            ' differs, and defaults never reach the column definition.
            x = 9
            DictItem(x) = New DatadictInfo(sInv_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "invh1"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "inv_no" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "10" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "ludate" : DictItem(x).DfldType1(2) = "d"
            DictItem(x).DfldName(3) = "status" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "20"
            DictItem(x).DfldName(4) = "inv_date" : DictItem(x).DfldType1(4) = "d"
            DictItem(x).DfldName(5) = "inv_ctime" : DictItem(x).DfldType1(5) = "d"
            DictItem(x).DfldName(6) = "inv_mtime" : DictItem(x).DfldType1(6) = "d"
            DictItem(x).DfldName(7) = "salesman_code" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "5"
            DictItem(x).DfldName(8) = "payment_code1" : DictItem(x).DfldType1(8) = "t" : DictItem(x).DfldType2(8) = "10"
            DictItem(x).DfldName(9) = "payment_receipt1" : DictItem(x).DfldType1(9) = "n" : DictItem(x).DfldType2(9) = "12" : DictItem(x).DfldDefVal(9) = 0 : DictItem(x).DfldMask(9) = "#,###,##0.00"
            DictItem(x).DfldName(10) = "cash_exchange1" : DictItem(x).DfldType1(10) = "n" : DictItem(x).DfldType2(10) = "12" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "#,###,##0.00"
            DictItem(x).DfldName(11) = "exchangerate1" : DictItem(x).DfldType1(11) = "n" : DictItem(x).DfldType2(11) = "8" : DictItem(x).DfldDefVal(11) = 0 : DictItem(x).DfldMask(11) = "####0.00"
            DictItem(x).DfldName(12) = "payment_code2" : DictItem(x).DfldType1(12) = "t" : DictItem(x).DfldType2(12) = "10"
            DictItem(x).DfldName(13) = "payment_receipt2" : DictItem(x).DfldType1(13) = "n" : DictItem(x).DfldType2(13) = "12" : DictItem(x).DfldDefVal(13) = 0 : DictItem(x).DfldMask(13) = "#,###,##0.00"
            DictItem(x).DfldName(14) = "cash_exchange2" : DictItem(x).DfldType1(14) = "n" : DictItem(x).DfldType2(14) = "12" : DictItem(x).DfldDefVal(14) = 0 : DictItem(x).DfldMask(14) = "#,###,##0.00"
            DictItem(x).DfldName(15) = "exchangerate2" : DictItem(x).DfldType1(15) = "n" : DictItem(x).DfldType2(15) = "8" : DictItem(x).DfldDefVal(15) = 0 : DictItem(x).DfldMask(15) = "####0.00"
            DictItem(x).DfldName(16) = "payment_code3" : DictItem(x).DfldType1(16) = "t" : DictItem(x).DfldType2(16) = "10"
            DictItem(x).DfldName(17) = "payment_receipt3" : DictItem(x).DfldType1(17) = "n" : DictItem(x).DfldType2(17) = "12" : DictItem(x).DfldDefVal(17) = 0 : DictItem(x).DfldMask(17) = "#,###,##0.00"
            DictItem(x).DfldName(18) = "cash_exchange3" : DictItem(x).DfldType1(18) = "n" : DictItem(x).DfldType2(18) = "12" : DictItem(x).DfldDefVal(18) = 0 : DictItem(x).DfldMask(18) = "#,###,##0.00"
            DictItem(x).DfldName(19) = "exchangerate3" : DictItem(x).DfldType1(19) = "n" : DictItem(x).DfldType2(19) = "8" : DictItem(x).DfldDefVal(19) = 0 : DictItem(x).DfldMask(19) = "####0.00"
            DictItem(x).DfldName(20) = "changeuser" : DictItem(x).DfldType1(20) = "t" : DictItem(x).DfldType2(20) = "20"
            DictItem(x).DfldName(21) = "disc_precent" : DictItem(x).DfldType1(21) = "n" : DictItem(x).DfldType2(21) = "5" : DictItem(x).DfldDefVal(21) = 0 : DictItem(x).DfldMask(21) = "#0.00"
            DictItem(x).DfldName(22) = "total_amt1" : DictItem(x).DfldType1(22) = "n" : DictItem(x).DfldType2(22) = "12" : DictItem(x).DfldDefVal(22) = 0 : DictItem(x).DfldMask(22) = "#,###,##0.00"
            DictItem(x).DfldName(23) = "total_amt2" : DictItem(x).DfldType1(23) = "n" : DictItem(x).DfldType2(23) = "12" : DictItem(x).DfldDefVal(23) = 0 : DictItem(x).DfldMask(23) = "#,###,##0.00"
            DictItem(x).DfldName(24) = "remark1" : DictItem(x).DfldType1(24) = "t" : DictItem(x).DfldType2(24) = "40"
            DictItem(x).DfldName(25) = "hold" : DictItem(x).DfldType1(25) = "t" : DictItem(x).DfldType2(25) = "1" : DictItem(x).DfldDefVal(25) = "N"
            DictItem(x).DfldName(26) = "deposit" : DictItem(x).DfldType1(26) = "t" : DictItem(x).DfldType2(26) = "1" : DictItem(x).DfldDefVal(26) = "N"
            DictItem(x).DfldName(27) = "deposit_date" : DictItem(x).DfldType1(27) = "d"
            DictItem(x).DfldName(28) = "deposit_amt1" : DictItem(x).DfldType1(28) = "n" : DictItem(x).DfldType2(28) = "12" : DictItem(x).DfldDefVal(28) = 0 : DictItem(x).DfldMask(28) = "#,###,##0.00"
            DictItem(x).DfldName(29) = "deposit_completed" : DictItem(x).DfldType1(29) = "t" : DictItem(x).DfldType2(29) = "1" : DictItem(x).DfldDefVal(29) = "N"

            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' All four columns of invd2's unique key in CheckFld (shop, inv_no, row_seq, prd_code)
            ' are NOT NULL here.
            x = 11
            DictItem(x) = New DatadictInfo(sDoc_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "invd2"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "inv_no" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "10" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "row_seq" : DictItem(x).DfldType1(2) = "i" : DictItem(x).DfldType2(2) = "3" : DictItem(x).DfldType3(2) = "NOT NULL" : DictItem(x).DfldDefVal(2) = 0 : DictItem(x).DfldMask(2) = "##0"
            DictItem(x).DfldName(3) = "prd_code" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "15" : DictItem(x).DfldType3(3) = "NOT NULL"
            DictItem(x).DfldName(4) = "inv_date" : DictItem(x).DfldType1(4) = "d"
            DictItem(x).DfldName(5) = "prd_desc" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "40"
            ' i gives int(7). The default 0 and the mask "###,##0" stay in the dictionary only;
            ' with that mask, 1234 shows as "1,234".
            DictItem(x).DfldName(6) = "prd_qty" : DictItem(x).DfldType1(6) = "i" : DictItem(x).DfldType2(6) = "7" : DictItem(x).DfldDefVal(6) = 0 : DictItem(x).DfldMask(6) = "###,##0"

            DictItem(x).DfldName(7) = "u_sell_price1" : DictItem(x).DfldType1(7) = "n" : DictItem(x).DfldType2(7) = "10" : DictItem(x).DfldDefVal(7) = 0 : DictItem(x).DfldMask(7) = "###,##0.00"
            DictItem(x).DfldName(8) = "u_spec_price1" : DictItem(x).DfldType1(8) = "n" : DictItem(x).DfldType2(8) = "10" : DictItem(x).DfldDefVal(8) = 0 : DictItem(x).DfldMask(8) = "###,##0.00"
            DictItem(x).DfldName(9) = "u_price2" : DictItem(x).DfldType1(9) = "n" : DictItem(x).DfldType2(9) = "10" : DictItem(x).DfldDefVal(9) = 0 : DictItem(x).DfldMask(9) = "###,##0.00"
            ' With "#0.00", 5 shows as "5.00" and 12.5 as "12.50".
            DictItem(x).DfldName(10) = "u_discount1" : DictItem(x).DfldType1(10) = "n" : DictItem(x).DfldType2(10) = "5" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "#0.00"
            DictItem(x).DfldName(11) = "u_amt" : DictItem(x).DfldType1(11) = "n" : DictItem(x).DfldType2(11) = "12" : DictItem(x).DfldDefVal(11) = 0 : DictItem(x).DfldMask(11) = "#,###,##0.00"
            DictItem(x).DfldName(12) = "prd_brand" : DictItem(x).DfldType1(12) = "t" : DictItem(x).DfldType2(12) = "10"
            DictItem(x).DfldName(13) = "prd_category" : DictItem(x).DfldType1(13) = "t" : DictItem(x).DfldType2(13) = "10"
            DictItem(x).DfldName(14) = "average_cost" : DictItem(x).DfldType1(14) = "n" : DictItem(x).DfldType2(14) = "10" : DictItem(x).DfldDefVal(14) = 0 : DictItem(x).DfldMask(14) = "###,##0.00"
            DictItem(x).DfldName(15) = "last_p_price" : DictItem(x).DfldType1(15) = "n" : DictItem(x).DfldType2(15) = "10" : DictItem(x).DfldDefVal(15) = 0 : DictItem(x).DfldMask(15) = "###,##0.00"
            DictItem(x).DfldName(16) = "last_p_date" : DictItem(x).DfldType1(16) = "d"
            DictItem(x).DfldName(17) = "autocal" : DictItem(x).DfldType1(17) = "t" : DictItem(x).DfldType2(17) = "1"
            DictItem(x).DfldName(18) = "autopromotion" : DictItem(x).DfldType1(18) = "t" : DictItem(x).DfldType2(18) = "1"
            DictItem(x).DfldName(19) = "commission_precent1" : DictItem(x).DfldType1(19) = "n" : DictItem(x).DfldType2(19) = "5" : DictItem(x).DfldDefVal(19) = 0 : DictItem(x).DfldMask(19) = "#0.00"
            DictItem(x).DfldName(20) = "commission_precent2" : DictItem(x).DfldType1(20) = "n" : DictItem(x).DfldType2(20) = "5" : DictItem(x).DfldDefVal(20) = 0 : DictItem(x).DfldMask(20) = "#0.00"
            DictItem(x).DfldName(21) = "changeuser" : DictItem(x).DfldType1(21) = "t" : DictItem(x).DfldType2(21) = "20"

            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Same 22 fields at the same positions as invd2, with the same unique key in CheckFld.
            x = 12
            DictItem(x) = New DatadictInfo(sDoc_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "invh2"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "inv_no" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "10" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "row_seq" : DictItem(x).DfldType1(2) = "i" : DictItem(x).DfldType2(2) = "3" : DictItem(x).DfldType3(2) = "NOT NULL" : DictItem(x).DfldDefVal(2) = 0 : DictItem(x).DfldMask(2) = "##0"
            DictItem(x).DfldName(3) = "prd_code" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "15" : DictItem(x).DfldType3(3) = "NOT NULL"
            DictItem(x).DfldName(4) = "inv_date" : DictItem(x).DfldType1(4) = "d"
            DictItem(x).DfldName(5) = "prd_desc" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "40"
            DictItem(x).DfldName(6) = "prd_qty" : DictItem(x).DfldType1(6) = "i" : DictItem(x).DfldType2(6) = "7" : DictItem(x).DfldDefVal(6) = 0 : DictItem(x).DfldMask(6) = "###,##0"
            DictItem(x).DfldName(7) = "u_sell_price1" : DictItem(x).DfldType1(7) = "n" : DictItem(x).DfldType2(7) = "10" : DictItem(x).DfldDefVal(7) = 0 : DictItem(x).DfldMask(7) = "###,##0.00"
            DictItem(x).DfldName(8) = "u_spec_price1" : DictItem(x).DfldType1(8) = "n" : DictItem(x).DfldType2(8) = "10" : DictItem(x).DfldDefVal(8) = 0 : DictItem(x).DfldMask(8) = "###,##0.00"
            DictItem(x).DfldName(9) = "u_price2" : DictItem(x).DfldType1(9) = "n" : DictItem(x).DfldType2(9) = "10" : DictItem(x).DfldDefVal(9) = 0 : DictItem(x).DfldMask(9) = "###,##0.00"
            DictItem(x).DfldName(10) = "u_discount1" : DictItem(x).DfldType1(10) = "n" : DictItem(x).DfldType2(10) = "5" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "#0.00"
            DictItem(x).DfldName(11) = "u_amt" : DictItem(x).DfldType1(11) = "n" : DictItem(x).DfldType2(11) = "12" : DictItem(x).DfldDefVal(11) = 0 : DictItem(x).DfldMask(11) = "#,###,##0.00"
            DictItem(x).DfldName(12) = "prd_brand" : DictItem(x).DfldType1(12) = "t" : DictItem(x).DfldType2(12) = "10"
            DictItem(x).DfldName(13) = "prd_category" : DictItem(x).DfldType1(13) = "t" : DictItem(x).DfldType2(13) = "10"
            DictItem(x).DfldName(14) = "average_cost" : DictItem(x).DfldType1(14) = "n" : DictItem(x).DfldType2(14) = "10" : DictItem(x).DfldDefVal(14) = 0 : DictItem(x).DfldMask(14) = "###,##0.00"
            DictItem(x).DfldName(15) = "last_p_price" : DictItem(x).DfldType1(15) = "n" : DictItem(x).DfldType2(15) = "10" : DictItem(x).DfldDefVal(15) = 0 : DictItem(x).DfldMask(15) = "###,##0.00"
            DictItem(x).DfldName(16) = "last_p_date" : DictItem(x).DfldType1(16) = "d"
            DictItem(x).DfldName(17) = "autocal" : DictItem(x).DfldType1(17) = "t" : DictItem(x).DfldType2(17) = "1"
            DictItem(x).DfldName(18) = "autopromotion" : DictItem(x).DfldType1(18) = "t" : DictItem(x).DfldType2(18) = "1"
            DictItem(x).DfldName(19) = "commission_precent1" : DictItem(x).DfldType1(19) = "n" : DictItem(x).DfldType2(19) = "5" : DictItem(x).DfldDefVal(19) = 0 : DictItem(x).DfldMask(19) = "#0.00"
            DictItem(x).DfldName(20) = "commission_precent2" : DictItem(x).DfldType1(20) = "n" : DictItem(x).DfldType2(20) = "5" : DictItem(x).DfldDefVal(20) = 0 : DictItem(x).DfldMask(20) = "#0.00"
            DictItem(x).DfldName(21) = "changeuser" : DictItem(x).DfldType1(21) = "t" : DictItem(x).DfldType2(21) = "20"

            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' paymeth is keyed on paymeth_code alone in CheckFld, so each payment code has at most
            ' one row.
            x = 14 'paymeth
            DictItem(x) = New DatadictInfo(sPaymeth, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "paymeth"
            DictItem(x).DfldName(0) = "paymeth_code"
            DictItem(x).DfldType1(0) = "t"
            DictItem(x).DfldType2(0) = "10" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "pay_desc" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "20"
            ' An integer of width 1 with default 0.
            DictItem(x).DfldName(4) = "foreign1" : DictItem(x).DfldType1(4) = "i" : DictItem(x).DfldType2(4) = "1" : DictItem(x).DfldDefVal(4) = 0
            ' With "####0.00", 7.8 shows as "7.80"; exchangerate has the same width and mask as
            ' exchangerate1 to exchangerate3 in the invoice tables.
            DictItem(x).DfldName(5) = "exchangerate" : DictItem(x).DfldType1(5) = "n" : DictItem(x).DfldType2(5) = "8" : DictItem(x).DfldDefVal(5) = 0 : DictItem(x).DfldMask(5) = "####0.00"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' The unique key is on prd_key alone. Each prd_key row therefore names one prd_code,
            ' while several prd_key rows may share the same prd_code.
            x = 15
            DictItem(x) = New DatadictInfo(sPrd_key, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "prd_key"
            ' Both key columns are varchar(20) here, while prd_code is varchar(15) in product and
            ' the transaction tables.
            DictItem(x).DfldName(0) = "prd_key" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "20" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "prd_code" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "20" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "ludate" : DictItem(x).DfldType1(2) = "d"
            DictItem(x).DfldName(3) = "status" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "20"
            ' With "###0", 250 shows as "250"; there is no thousands separator for this width-4
            ' integer.
            DictItem(x).DfldName(4) = "bar_pk" : DictItem(x).DfldType1(4) = "i" : DictItem(x).DfldType2(4) = "4" : DictItem(x).DfldDefVal(4) = 0 : DictItem(x).DfldMask(4) = "###0"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Fields 0 to 24, so MaxFld is 24. prd_code is the unique key column in CheckFld.
            x = 16 'product
            DictItem(x) = New DatadictInfo(sPrd_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "product"
            DictItem(x).DfldName(0) = "prd_code" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "15" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "prd_desc1" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "40"
            DictItem(x).DfldName(4) = "prd_desc2" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(4) = "40"
            DictItem(x).DfldName(5) = "prd_desc3" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "40"
            DictItem(x).DfldName(6) = "prd_brand" : DictItem(x).DfldType1(6) = "t" : DictItem(x).DfldType2(6) = "10"
            DictItem(x).DfldName(7) = "prd_category" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "10"
            DictItem(x).DfldName(8) = "unit" : DictItem(x).DfldType1(8) = "t" : DictItem(x).DfldType2(8) = "6"
            DictItem(x).DfldName(9) = "sell_price1" : DictItem(x).DfldType1(9) = "n" : DictItem(x).DfldType2(9) = "10" : DictItem(x).DfldDefVal(9) = 0 : DictItem(x).DfldMask(9) = "###,##0.00"
            DictItem(x).DfldName(10) = "spec_price1" : DictItem(x).DfldType1(10) = "n" : DictItem(x).DfldType2(10) = "10" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "###,##0.00"
            DictItem(x).DfldName(11) = "discount1" : DictItem(x).DfldType1(11) = "n" : DictItem(x).DfldType2(11) = "6" : DictItem(x).DfldDefVal(11) = 0 : DictItem(x).DfldMask(11) = "##0.00"
            ' Five bar code slots follow, each a varchar(20) paired with a bar_pk integer.
            DictItem(x).DfldName(12) = "bar_code1" : DictItem(x).DfldType1(12) = "t" : DictItem(x).DfldType2(12) = "20"
            DictItem(x).DfldName(13) = "bar_pk1" : DictItem(x).DfldType1(13) = "i" : DictItem(x).DfldType2(13) = "4" : DictItem(x).DfldDefVal(13) = 0 : DictItem(x).DfldMask(13) = "###0"
            DictItem(x).DfldName(14) = "bar_code2" : DictItem(x).DfldType1(14) = "t" : DictItem(x).DfldType2(14) = "20"
            DictItem(x).DfldName(15) = "bar_pk2" : DictItem(x).DfldType1(15) = "i" : DictItem(x).DfldType2(15) = "4" : DictItem(x).DfldDefVal(15) = 0 : DictItem(x).DfldMask(15) = "###0"
            DictItem(x).DfldName(16) = "bar_code3" : DictItem(x).DfldType1(16) = "t" : DictItem(x).DfldType2(16) = "20"
            DictItem(x).DfldName(17) = "bar_pk3" : DictItem(x).DfldType1(17) = "i" : DictItem(x).DfldType2(17) = "4" : DictItem(x).DfldDefVal(17) = 0 : DictItem(x).DfldMask(17) = "###0"
            DictItem(x).DfldName(18) = "bar_code4" : DictItem(x).DfldType1(18) = "t" : DictItem(x).DfldType2(18) = "20"
            DictItem(x).DfldName(19) = "bar_pk4" : DictItem(x).DfldType1(19) = "i" : DictItem(x).DfldType2(19) = "4" : DictItem(x).DfldDefVal(19) = 0 : DictItem(x).DfldMask(19) = "###0"
            DictItem(x).DfldName(20) = "bar_code5" : DictItem(x).DfldType1(20) = "t" : DictItem(x).DfldType2(20) = "20"
            DictItem(x).DfldName(21) = "bar_pk5" : DictItem(x).DfldType1(21) = "i" : DictItem(x).DfldType2(21) = "4" : DictItem(x).DfldDefVal(21) = 0 : DictItem(x).DfldMask(21) = "###0"
            ' remark1 here is varchar(200), wider than the remark1 columns of 40 used in the
            ' invoice and purchase tables.
            DictItem(x).DfldName(22) = "remark1" : DictItem(x).DfldType1(22) = "t" : DictItem(x).DfldType2(22) = "200"
            DictItem(x).DfldName(23) = "remark2" : DictItem(x).DfldType1(23) = "t" : DictItem(x).DfldType2(23) = "200"
            DictItem(x).DfldName(24) = "image_path1" : DictItem(x).DfldType1(24) = "t" : DictItem(x).DfldType2(24) = "80"

            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Keyed on shop and prd_code in CheckFld, so each product has at most one product2 row
            ' per shop.
            x = 17 'product2
            DictItem(x) = New DatadictInfo(sPrd_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "product2"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "prd_code" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "15" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "ludate" : DictItem(x).DfldType1(2) = "d"
            DictItem(x).DfldName(3) = "status" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "20"
            DictItem(x).DfldName(4) = "average_cost" : DictItem(x).DfldType1(4) = "n" : DictItem(x).DfldType2(4) = "10" : DictItem(x).DfldDefVal(4) = 0 : DictItem(x).DfldMask(4) = "###,##0.00"
            DictItem(x).DfldName(5) = "last_p_price" : DictItem(x).DfldType1(5) = "n" : DictItem(x).DfldType2(5) = "10" : DictItem(x).DfldDefVal(5) = 0 : DictItem(x).DfldMask(5) = "###,##0.00"
            DictItem(x).DfldName(6) = "last_p_date" : DictItem(x).DfldType1(6) = "d"

            ' The four quantity fields are int(7) with mask "###,##0", so 15000 shows as "15,000".
            DictItem(x).DfldName(7) = "max_qty" : DictItem(x).DfldType1(7) = "i" : DictItem(x).DfldType2(7) = "7" : DictItem(x).DfldDefVal(7) = 0 : DictItem(x).DfldMask(7) = "###,##0"
            DictItem(x).DfldName(8) = "min_qty" : DictItem(x).DfldType1(8) = "i" : DictItem(x).DfldType2(8) = "7" : DictItem(x).DfldDefVal(8) = 0 : DictItem(x).DfldMask(8) = "###,##0"
            DictItem(x).DfldName(9) = "reorder_qty" : DictItem(x).DfldType1(9) = "i" : DictItem(x).DfldType2(9) = "7" : DictItem(x).DfldDefVal(9) = 0 : DictItem(x).DfldMask(9) = "###,##0"
            DictItem(x).DfldName(10) = "order_qty" : DictItem(x).DfldType1(10) = "i" : DictItem(x).DfldType2(10) = "7" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "###,##0"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' product3 has fields 0 to 3 and is keyed on prd_code alone, like product.
            x = 18 'product3
            DictItem(x) = New DatadictInfo(sPrd_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "product3"
            DictItem(x).DfldName(0) = "prd_code" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "15" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            ' The name has a trailing space. CheckFld trims names before comparing and in SQL, so
            ' the column is "remark". MaxFld tests only the length, so the space does not end the
            ' field list.
            DictItem(x).DfldName(3) = "remark " : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "200"

            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Slot 53 lies outside the run of slots used above, but inside DictItem's 0 to 80
            ' range.
            x = 53 'product4
            DictItem(x) = New DatadictInfo(sPrd_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "product4"
            DictItem(x).DfldName(0) = "prd_code" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "15" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            ' product4 has three fields, so this stores 2.
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Keyed on six columns in CheckFld. shop_actual is the one key column placed late, at
            ' position 18, and it is NOT NULL like the other five.
            x = 19 'purch_his
            DictItem(x) = New DatadictInfo(sPurch_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "purch_his"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "purch_no" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "10" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "purch_date" : DictItem(x).DfldType1(2) = "d"
            DictItem(x).DfldName(3) = "trn_type" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "20" : DictItem(x).DfldType3(3) = "NOT NULL"
            DictItem(x).DfldName(4) = "row_seq" : DictItem(x).DfldType1(4) = "i" : DictItem(x).DfldType2(4) = "3" : DictItem(x).DfldType3(4) = "NOT NULL" : DictItem(x).DfldDefVal(4) = 0 : DictItem(x).DfldMask(4) = "##0"
            DictItem(x).DfldName(5) = "prd_code" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "15" : DictItem(x).DfldType3(5) = "NOT NULL"
            DictItem(x).DfldName(6) = "prd_desc" : DictItem(x).DfldType1(6) = "t" : DictItem(x).DfldType2(6) = "40"
            DictItem(x).DfldName(7) = "prd_qty" : DictItem(x).DfldType1(7) = "i" : DictItem(x).DfldType2(7) = "7" : DictItem(x).DfldDefVal(7) = 0 : DictItem(x).DfldMask(7) = "###,##0"
            DictItem(x).DfldName(8) = "u_price" : DictItem(x).DfldType1(8) = "n" : DictItem(x).DfldType2(8) = "10" : DictItem(x).DfldDefVal(8) = 0 : DictItem(x).DfldMask(8) = "###,##0.00"
            DictItem(x).DfldName(9) = "amt" : DictItem(x).DfldType1(9) = "n" : DictItem(x).DfldType2(9) = "12" : DictItem(x).DfldDefVal(9) = 0 : DictItem(x).DfldMask(9) = "#,###,##0.00"
            DictItem(x).DfldName(10) = "average_cost" : DictItem(x).DfldType1(10) = "n" : DictItem(x).DfldType2(10) = "10" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "###,##0.00"
            DictItem(x).DfldName(11) = "last_p_price" : DictItem(x).DfldType1(11) = "n" : DictItem(x).DfldType2(11) = "10" : DictItem(x).DfldDefVal(11) = 0 : DictItem(x).DfldMask(11) = "###,##0.00"
            DictItem(x).DfldName(12) = "last_p_date" : DictItem(x).DfldType1(12) = "d"
            DictItem(x).DfldName(13) = "expire_date" : DictItem(x).DfldType1(13) = "d"
            DictItem(x).DfldName(14) = "prd_brand" : DictItem(x).DfldType1(14) = "t" : DictItem(x).DfldType2(14) = "10"
            DictItem(x).DfldName(15) = "prd_category" : DictItem(x).DfldType1(15) = "t" : DictItem(x).DfldType2(15) = "10"
            DictItem(x).DfldName(16) = "vendor_code" : DictItem(x).DfldType1(16) = "t" : DictItem(x).DfldType2(16) = "10"
            DictItem(x).DfldName(17) = "buyer_code" : DictItem(x).DfldType1(17) = "t" : DictItem(x).DfldType2(17) = "10"
            DictItem(x).DfldName(18) = "shop_actual" : DictItem(x).DfldType1(18) = "t" : DictItem(x).DfldType2(18) = "3" : DictItem(x).DfldType3(18) = "NOT NULL"
            ' fm_to_wh is the last field, so MaxFld for purch_his is 19.
            DictItem(x).DfldName(19) = "fm_to_wh" : DictItem(x).DfldType1(19) = "t" : DictItem(x).DfldType2(19) = "3"

            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' purchd1 has fields 0 to 15 and is keyed on shop and purch_no in CheckFld.
            x = 20
            DictItem(x) = New DatadictInfo(sPurch_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "purchd1"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "purch_no" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "10" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "ludate" : DictItem(x).DfldType1(2) = "d"
            DictItem(x).DfldName(3) = "status" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "20"
            DictItem(x).DfldName(4) = "purch_date" : DictItem(x).DfldType1(4) = "d"
            DictItem(x).DfldName(5) = "purch_ctime" : DictItem(x).DfldType1(5) = "d"
            DictItem(x).DfldName(6) = "purch_mtime" : DictItem(x).DfldType1(6) = "d"
            DictItem(x).DfldName(7) = "changeuser" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "20"
            DictItem(x).DfldName(8) = "disc_precent" : DictItem(x).DfldType1(8) = "n" : DictItem(x).DfldType2(8) = "5" : DictItem(x).DfldDefVal(8) = 0 : DictItem(x).DfldMask(8) = "#0.00"
            DictItem(x).DfldName(9) = "total_amt1" : DictItem(x).DfldType1(9) = "n" : DictItem(x).DfldType2(9) = "12" : DictItem(x).DfldDefVal(9) = 0 : DictItem(x).DfldMask(9) = "#,###,##0.00"
            DictItem(x).DfldName(10) = "total_amt2" : DictItem(x).DfldType1(10) = "n" : DictItem(x).DfldType2(10) = "12" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "#,###,##0.00"
            DictItem(x).DfldName(11) = "remark1" : DictItem(x).DfldType1(11) = "t" : DictItem(x).DfldType2(11) = "40"
            DictItem(x).DfldName(12) = "remark2" : DictItem(x).DfldType1(12) = "t" : DictItem(x).DfldType2(12) = "40"
            DictItem(x).DfldName(13) = "remark3" : DictItem(x).DfldType1(13) = "t" : DictItem(x).DfldType2(13) = "40"
            DictItem(x).DfldName(14) = "vendor_code" : DictItem(x).DfldType1(14) = "t" : DictItem(x).DfldType2(14) = "10"
            DictItem(x).DfldName(15) = "buyer_code" : DictItem(x).DfldType1(15) = "t" : DictItem(x).DfldType2(15) = "10"

            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' status sits at position 14 here, not 2 as in most tables. Because CheckFld matches
            ' by position, it has to stay at 14.
            x = 21
            DictItem(x) = New DatadictInfo(sPurch_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "purchd2"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "purch_no" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "10" : DictItem(x).DfldType3(1) = "NOT NULL"
            ' This purchase line table uses a column named inv_date, as defined here.
            DictItem(x).DfldName(2) = "inv_date" : DictItem(x).DfldType1(2) = "d"
            DictItem(x).DfldName(3) = "row_seq" : DictItem(x).DfldType1(3) = "i" : DictItem(x).DfldType2(3) = "3" : DictItem(x).DfldType3(3) = "NOT NULL" : DictItem(x).DfldDefVal(3) = 0 : DictItem(x).DfldMask(3) = "##0"
            DictItem(x).DfldName(4) = "prd_code" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(4) = "15" : DictItem(x).DfldType3(4) = "NOT NULL"
            DictItem(x).DfldName(5) = "prd_desc" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "40"
            DictItem(x).DfldName(6) = "prd_qty" : DictItem(x).DfldType1(6) = "i" : DictItem(x).DfldType2(6) = "7" : DictItem(x).DfldDefVal(6) = 0 : DictItem(x).DfldMask(6) = "###,##0"
            DictItem(x).DfldName(7) = "u_price2" : DictItem(x).DfldType1(7) = "n" : DictItem(x).DfldType2(7) = "10" : DictItem(x).DfldDefVal(7) = 0 : DictItem(x).DfldMask(7) = "###,##0.00"
            DictItem(x).DfldName(8) = "u_discount1" : DictItem(x).DfldType1(8) = "n" : DictItem(x).DfldType2(8) = "5" : DictItem(x).DfldDefVal(8) = 0 : DictItem(x).DfldMask(8) = "#0.00"
            DictItem(x).DfldName(9) = "u_amt" : DictItem(x).DfldType1(9) = "n" : DictItem(x).DfldType2(9) = "12" : DictItem(x).DfldDefVal(9) = 0 : DictItem(x).DfldMask(9) = "#,###,##0.00"
            DictItem(x).DfldName(10) = "expire_date" : DictItem(x).DfldType1(10) = "d"
            DictItem(x).DfldName(11) = "prd_brand" : DictItem(x).DfldType1(11) = "t" : DictItem(x).DfldType2(11) = "10"
            DictItem(x).DfldName(12) = "prd_category" : DictItem(x).DfldType1(12) = "t" : DictItem(x).DfldType2(12) = "10"
            DictItem(x).DfldName(13) = "changeuser" : DictItem(x).DfldType1(13) = "t" : DictItem(x).DfldType2(13) = "20"
            DictItem(x).DfldName(14) = "status" : DictItem(x).DfldType1(14) = "t" : DictItem(x).DfldType2(14) = "20"
            DictItem(x).DfldName(15) = "vendor_code" : DictItem(x).DfldType1(15) = "t" : DictItem(x).DfldType2(15) = "10"
            DictItem(x).DfldName(16) = "buyer_code" : DictItem(x).DfldType1(16) = "t" : DictItem(x).DfldType2(16) = "10"

            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)


            ' The table is named remark1 and also has a field named remark1 at position 3, next to
            ' the key column remark1_code.
            x = 22
            DictItem(x) = New DatadictInfo(sT_Remark1_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "remark1"
            DictItem(x).DfldName(0) = "remark1_code" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "10" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "remark1" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "40"

            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)

            ' The key column is named shopno here, while the other tables call their shop column
            ' shop. CheckFld keys the shop table on shopno.
            x = 24 'shop
            DictItem(x) = New DatadictInfo(sShopno, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "shop"
            DictItem(x).DfldName(0) = "shopno" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "name1" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "60"
            DictItem(x).DfldName(4) = "name2" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(4) = "60"
            DictItem(x).DfldName(5) = "tel_no" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "20"
            DictItem(x).DfldName(6) = "fax_no" : DictItem(x).DfldType1(6) = "t" : DictItem(x).DfldType2(6) = "20"
            DictItem(x).DfldName(7) = "address1" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "40"
            DictItem(x).DfldName(8) = "address2" : DictItem(x).DfldType1(8) = "t" : DictItem(x).DfldType2(8) = "40"
            DictItem(x).DfldName(9) = "address3" : DictItem(x).DfldType1(9) = "t" : DictItem(x).DfldType2(9) = "40"
            ' With "###,##0.0", 1500 shows as "1,500.0", with one decimal place rather than the
            ' two used elsewhere.
            DictItem(x).DfldName(10) = "cash_init" : DictItem(x).DfldType1(10) = "n" : DictItem(x).DfldType2(10) = "9" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "###,##0.0"
            DictItem(x).DfldName(11) = "close_date" : DictItem(x).DfldType1(11) = "d"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Stocktake header, keyed on shop and trn_no in CheckFld.
            x = 33
            DictItem(x) = New DatadictInfo(sInv_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "stktake1"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "trn_no" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "10" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "ludate" : DictItem(x).DfldType1(2) = "d"
            DictItem(x).DfldName(3) = "status" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "20"
            DictItem(x).DfldName(4) = "trn_date" : DictItem(x).DfldType1(4) = "d"
            DictItem(x).DfldName(5) = "trn_time" : DictItem(x).DfldType1(5) = "d"
            DictItem(x).DfldName(6) = "total_amt" : DictItem(x).DfldType1(6) = "n" : DictItem(x).DfldType2(6) = "12" : DictItem(x).DfldDefVal(6) = 0 : DictItem(x).DfldMask(6) = "#,###,##0.00"
            DictItem(x).DfldName(7) = "remark1" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "80"
            DictItem(x).DfldName(8) = "remark2" : DictItem(x).DfldType1(8) = "t" : DictItem(x).DfldType2(8) = "80"
            ' warehouse is varchar(3), the same width as the shop columns.
            DictItem(x).DfldName(9) = "warehouse" : DictItem(x).DfldType1(9) = "t" : DictItem(x).DfldType2(9) = "3"
            DictItem(x).DfldName(10) = "location_no" : DictItem(x).DfldType1(10) = "t" : DictItem(x).DfldType2(10) = "15"
            DictItem(x).DfldName(11) = "group1" : DictItem(x).DfldType1(11) = "t" : DictItem(x).DfldType2(11) = "10"

            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Fields 0 to 18, keyed on shop, trn_no, row_seq and prd_code in CheckFld. All four
            ' are NOT NULL here.
            x = 34 'stktake2
            DictItem(x) = New DatadictInfo(sInv_no, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "stktake2"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "trn_no" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "10" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "trn_date" : DictItem(x).DfldType1(3) = "d"
            DictItem(x).DfldName(4) = "row_seq" : DictItem(x).DfldType1(4) = "i" : DictItem(x).DfldType2(4) = "3" : DictItem(x).DfldType3(4) = "NOT NULL" : DictItem(x).DfldDefVal(4) = 0 : DictItem(x).DfldMask(4) = "##0"
            DictItem(x).DfldName(5) = "prd_code" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "15" : DictItem(x).DfldType3(5) = "NOT NULL"
            DictItem(x).DfldName(6) = "prd_desc" : DictItem(x).DfldType1(6) = "t" : DictItem(x).DfldType2(6) = "40"
            ' take_qty and onhand_qty are int(7) columns side by side; qty_diff at position 16 has
            ' the same type.
            DictItem(x).DfldName(7) = "take_qty" : DictItem(x).DfldType1(7) = "i" : DictItem(x).DfldType2(7) = "7" : DictItem(x).DfldDefVal(7) = 0 : DictItem(x).DfldMask(7) = "###,##0"
            DictItem(x).DfldName(8) = "onhand_qty" : DictItem(x).DfldType1(8) = "i" : DictItem(x).DfldType2(8) = "7" : DictItem(x).DfldDefVal(8) = 0 : DictItem(x).DfldMask(8) = "###,##0"
            DictItem(x).DfldName(9) = "unit" : DictItem(x).DfldType1(9) = "t" : DictItem(x).DfldType2(9) = "4"
            DictItem(x).DfldName(10) = "sell_price" : DictItem(x).DfldType1(10) = "n" : DictItem(x).DfldType2(10) = "10" : DictItem(x).DfldDefVal(10) = 0 : DictItem(x).DfldMask(10) = "###,##0.00"
            DictItem(x).DfldName(11) = "u_price" : DictItem(x).DfldType1(11) = "n" : DictItem(x).DfldType2(11) = "10" : DictItem(x).DfldDefVal(11) = 0 : DictItem(x).DfldMask(11) = "###,##0.00"
            DictItem(x).DfldName(12) = "average_cost" : DictItem(x).DfldType1(12) = "n" : DictItem(x).DfldType2(12) = "10" : DictItem(x).DfldDefVal(12) = 0 : DictItem(x).DfldMask(12) = "###,##0.00"
            DictItem(x).DfldName(13) = "last_p_price" : DictItem(x).DfldType1(13) = "n" : DictItem(x).DfldType2(13) = "10" : DictItem(x).DfldDefVal(13) = 0 : DictItem(x).DfldMask(13) = "###,##0.00"
            DictItem(x).DfldName(14) = "last_p_date" : DictItem(x).DfldType1(14) = "d"
            DictItem(x).DfldName(15) = "stock_cost" : DictItem(x).DfldType1(15) = "n" : DictItem(x).DfldType2(15) = "10" : DictItem(x).DfldDefVal(15) = 0 : DictItem(x).DfldMask(15) = "###,##0.00"
            ' qty_diff is stored as its own column. No calculation between the quantity fields
            ' happens in this module.
            DictItem(x).DfldName(16) = "qty_diff" : DictItem(x).DfldType1(16) = "i" : DictItem(x).DfldType2(16) = "7" : DictItem(x).DfldDefVal(16) = 0 : DictItem(x).DfldMask(16) = "###,##0"
            DictItem(x).DfldName(17) = "prd_brand" : DictItem(x).DfldType1(17) = "t" : DictItem(x).DfldType2(17) = "10"
            DictItem(x).DfldName(18) = "prd_category" : DictItem(x).DfldType1(18) = "t" : DictItem(x).DfldType2(18) = "10"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Keyed on shop and prd_code. Both are NOT NULL, and they sit at positions 0 and 3.
            x = 36 'stock_qty
            DictItem(x) = New DatadictInfo(sPrd_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "stock_qty"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "prd_code" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "15" : DictItem(x).DfldType3(3) = "NOT NULL"
            DictItem(x).DfldName(4) = "qty" : DictItem(x).DfldType1(4) = "i" : DictItem(x).DfldType2(4) = "7" : DictItem(x).DfldDefVal(4) = 0 : DictItem(x).DfldMask(4) = "###,##0"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If


            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Same first five fields as stock_qty, plus post_date and average_cost.
            x = 37 'stock_qty_his
            DictItem(x) = New DatadictInfo(sPrd_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "stock_qty_his"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "prd_code" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "15" : DictItem(x).DfldType3(3) = "NOT NULL"
            DictItem(x).DfldName(4) = "qty" : DictItem(x).DfldType1(4) = "i" : DictItem(x).DfldType2(4) = "7" : DictItem(x).DfldDefVal(4) = 0 : DictItem(x).DfldMask(4) = "###,##0"
            ' post_date is part of this table's unique key, so it is NOT NULL.
            DictItem(x).DfldName(5) = "post_date" : DictItem(x).DfldType1(5) = "d" : DictItem(x).DfldType3(5) = "NOT NULL"
            DictItem(x).DfldName(6) = "average_cost" : DictItem(x).DfldType1(6) = "n" : DictItem(x).DfldType2(6) = "10" : DictItem(x).DfldDefVal(6) = 0 : DictItem(x).DfldMask(6) = "###,##0.00"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' useraccesslog has fields 0 to 5 and is keyed on user_code and ludate in CheckFld.
            x = 38
            DictItem(x) = New DatadictInfo(suser_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "useraccesslog"
            DictItem(x).DfldName(0) = "user_code" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "20" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d" : DictItem(x).DfldType3(1) = "NOT NULL"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "shop" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "3"
            DictItem(x).DfldName(4) = "logindate" : DictItem(x).DfldType1(4) = "d"
            DictItem(x).DfldName(5) = "logoutdate" : DictItem(x).DfldType1(5) = "d"
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)

            ' Same layout as customer up to position 10, with buyer in place of sales at 11.
            x = 39
            DictItem(x) = New DatadictInfo(sVendor_code, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "vendor"
            DictItem(x).DfldName(0) = "vendor_code" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "10" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "vendor_name" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "40"
            DictItem(x).DfldName(4) = "vendor_abbv" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(4) = "10"
            DictItem(x).DfldName(5) = "tel_no" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "20"
            DictItem(x).DfldName(6) = "fax_no" : DictItem(x).DfldType1(6) = "t" : DictItem(x).DfldType2(6) = "20"
            DictItem(x).DfldName(7) = "address1" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "40"
            DictItem(x).DfldName(8) = "address2" : DictItem(x).DfldType1(8) = "t" : DictItem(x).DfldType2(8) = "40"
            DictItem(x).DfldName(9) = "address3" : DictItem(x).DfldType1(9) = "t" : DictItem(x).DfldType2(9) = "40"
            DictItem(x).DfldName(10) = "email" : DictItem(x).DfldType1(10) = "t" : DictItem(x).DfldType2(10) = "50"
            DictItem(x).DfldName(11) = "buyer" : DictItem(x).DfldType1(11) = "t" : DictItem(x).DfldType2(11) = "10"
            DictItem(x).DfldName(12) = "contact_person" : DictItem(x).DfldType1(12) = "t" : DictItem(x).DfldType2(12) = "30"
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Field 0 is ludate, so a missing ctrl_ table is created with ludate alone. shop and
            ' the counter column are added afterwards by ADD COLUMN.
            x = 41
            DictItem(x) = New DatadictInfo(sInvno, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "ctrl_invno"
            DictItem(x).DfldName(0) = "ludate" : DictItem(x).DfldType1(0) = "d"
            DictItem(x).DfldName(1) = "status" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "20"
            ' shop is the unique key of every ctrl_ table in CheckFld, so it is NOT NULL.
            DictItem(x).DfldName(2) = "shop" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "3" : DictItem(x).DfldType3(2) = "NOT NULL"
            DictItem(x).DfldName(3) = "invno" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "10"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Its counter column is named invno, the same as in ctrl_invno.
            x = 42
            DictItem(x) = New DatadictInfo(spurchno, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "ctrl_purchno"
            DictItem(x).DfldName(0) = "ludate" : DictItem(x).DfldType1(0) = "d"
            DictItem(x).DfldName(1) = "status" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "20"
            DictItem(x).DfldName(2) = "shop" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "3" : DictItem(x).DfldType3(2) = "NOT NULL"
            DictItem(x).DfldName(3) = "invno" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "10"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Same four-field layout as the other ctrl_ tables, with prdno as the counter column.
            x = 43
            DictItem(x) = New DatadictInfo(sPrdno, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "ctrl_prdno"
            DictItem(x).DfldName(0) = "ludate" : DictItem(x).DfldType1(0) = "d"
            DictItem(x).DfldName(1) = "status" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "20"
            DictItem(x).DfldName(2) = "shop" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "3" : DictItem(x).DfldType3(2) = "NOT NULL"
            DictItem(x).DfldName(3) = "prdno" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "10"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Same four-field layout, with saleno as the counter column.
            x = 44
            DictItem(x) = New DatadictInfo(sSaleNo, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "ctrl_saleno"
            DictItem(x).DfldName(0) = "ludate" : DictItem(x).DfldType1(0) = "d"
            DictItem(x).DfldName(1) = "status" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "20"
            DictItem(x).DfldName(2) = "shop" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "3" : DictItem(x).DfldType3(2) = "NOT NULL"
            DictItem(x).DfldName(3) = "saleno" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "10"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Same four-field layout, with stkgrnno as the counter column.
            x = 45
            DictItem(x) = New DatadictInfo(sStkGRNno, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "ctrl_stkgrnno"
            DictItem(x).DfldName(0) = "ludate" : DictItem(x).DfldType1(0) = "d"
            DictItem(x).DfldName(1) = "status" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "20"
            DictItem(x).DfldName(2) = "shop" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "3" : DictItem(x).DfldType3(2) = "NOT NULL"
            DictItem(x).DfldName(3) = "stkgrnno" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "10"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Same four-field layout, with stktrnno as the counter column.
            x = 46
            DictItem(x) = New DatadictInfo(sStkTrnno, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "ctrl_stktrnno"
            DictItem(x).DfldName(0) = "ludate" : DictItem(x).DfldType1(0) = "d"
            DictItem(x).DfldName(1) = "status" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "20"
            DictItem(x).DfldName(2) = "shop" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "3" : DictItem(x).DfldType3(2) = "NOT NULL"
            DictItem(x).DfldName(3) = "stktrnno" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "10"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Same four-field layout, with stktakeno as the counter column.
            x = 47
            DictItem(x) = New DatadictInfo(sStkTakeno, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "ctrl_stktakeno"
            DictItem(x).DfldName(0) = "ludate" : DictItem(x).DfldType1(0) = "d"
            DictItem(x).DfldName(1) = "status" : DictItem(x).DfldType1(1) = "t" : DictItem(x).DfldType2(1) = "20"
            DictItem(x).DfldName(2) = "shop" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "3" : DictItem(x).DfldType3(2) = "NOT NULL"
            DictItem(x).DfldName(3) = "stktakeno" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "10"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim sDesc(DfldMax)
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim fldpro(DfldMax)
            ' Keyed on shop and post_date in CheckFld, and both are NOT NULL.
            x = 51
            DictItem(x) = New DatadictInfo(sShop, sDesc, l_sDesc, heading1, heading2, mask1, fldlen, fldpro)
            DictItem(x).DTableName = "post_todate"
            DictItem(x).DfldName(0) = "shop" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "3" : DictItem(x).DfldType3(0) = "NOT NULL"
            ' d with NOT NULL gives "datetime NOT NULL".
            DictItem(x).DfldName(1) = "post_date" : DictItem(x).DfldType1(1) = "d" : DictItem(x).DfldType3(1) = "NOT NULL"
            ' Trailing space as with product3's remark: the name is trimmed wherever CheckFld uses
            ' it.
            DictItem(x).DfldName(2) = "ludate " : DictItem(x).DfldType1(2) = "d"

            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
        End If
        ' The ledger tables pass the arrays in a different order. l_sDesc becomes DfldName,
        ' heading1 DfldType1, heading2 DfldType2, mask1 DfldType3, fldlen DfldMask, type2
        ' DfldDefVal and fldpro DfldVal.
        If SysKey = "sac" Then
            ' Seven fresh arrays are needed here as well: one for each array member of
            ' DatadictInfo.
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim type2(DfldMax)
            ReDim fldpro(DfldMax)
            ' All four ledger tables use slot 1. After this block, DictItem(1) and
            ' DictItemMaxfld(1) describe GLYEAR only, but each table is dropped and checked while
            ' it is the current entry.
            x = 1
            DictItem(x) = New DatadictInfo(sAcCode, l_sDesc, heading1, heading2, mask1, fldlen, type2, fldpro)
            DictItem(x).DTableName = "ACBAL"
            DictItem(x).DfldName(0) = "AcCode" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "10" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "AsAtDate" : DictItem(x).DfldType1(3) = "d"
            ' DefDataType maps the "ne" type code to double, the same as n.
            DictItem(x).DfldName(4) = "C_Bal" : DictItem(x).DfldType1(4) = "ne" : DictItem(x).DfldType2(4) = "12" : DictItem(x).DfldDefVal(4) = 0 : DictItem(x).DfldMask(4) = "#,###,##0.00"
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim type2(DfldMax)
            ReDim fldpro(DfldMax)
            ' ACCODE has fields 0 to 8 and is keyed on AcCode alone in CheckFld.
            x = 1
            DictItem(x) = New DatadictInfo(sAcCode, l_sDesc, heading1, heading2, mask1, fldlen, type2, fldpro)
            DictItem(x).DTableName = "ACCODE"
            DictItem(x).DfldName(0) = "AcCode" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "10" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "LDesc" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "40"
            DictItem(x).DfldName(4) = "SDesc" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(4) = "20"
            ' Activate defaults to 1, while Del_OK and Posted default to 0.
            DictItem(x).DfldName(5) = "Activate" : DictItem(x).DfldType1(5) = "i" : DictItem(x).DfldType2(5) = "1" : DictItem(x).DfldDefVal(5) = 1
            ' DR_CR and BS_PL are varchar(2).
            DictItem(x).DfldName(6) = "DR_CR" : DictItem(x).DfldType1(6) = "t" : DictItem(x).DfldType2(6) = "2"
            DictItem(x).DfldName(7) = "BS_PL" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "2"
            DictItem(x).DfldName(8) = "Del_OK" : DictItem(x).DfldType1(8) = "i" : DictItem(x).DfldType2(8) = "1" : DictItem(x).DfldDefVal(8) = 0
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If

            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim type2(DfldMax)
            ReDim fldpro(DfldMax)
            ' Slot 1 again: the ACCODE entry is replaced once its table has been checked.
            x = 1
            DictItem(x) = New DatadictInfo(sVoucher_No, l_sDesc, heading1, heading2, mask1, fldlen, type2, fldpro)
            DictItem(x).DTableName = "GLTRN"
            ' VoucherNo is varchar(12), and it is GLTRN's only unique key column.
            DictItem(x).DfldName(0) = "VoucherNo" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "12" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "TrnDate" : DictItem(x).DfldType1(3) = "d"
            DictItem(x).DfldName(4) = "AcCode" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(4) = "10"
            DictItem(x).DfldName(5) = "DR_CR" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "2"
            ' Amount uses the "ne" code, so it becomes a double column.
            DictItem(x).DfldName(6) = "Amount" : DictItem(x).DfldType1(6) = "ne" : DictItem(x).DfldType2(6) = "12" : DictItem(x).DfldDefVal(6) = 0 : DictItem(x).DfldMask(6) = "#,###,##0.00"
            ' Remark is varchar(120), the widest text field in the ledger tables.
            DictItem(x).DfldName(7) = "Remark" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "120"
            DictItem(x).DfldName(8) = "Posted" : DictItem(x).DfldType1(8) = "i" : DictItem(x).DfldType2(8) = "1" : DictItem(x).DfldDefVal(8) = 0
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
            ReDim l_sDesc(DfldMax)
            ReDim heading1(DfldMax)
            ReDim heading2(DfldMax)
            ReDim mask1(DfldMax)
            ReDim fldlen(DfldMax)
            ReDim type2(DfldMax)
            ReDim fldpro(DfldMax)
            ' Last use of slot 1. After dictmain, DictItem(1) holds this GLYEAR entry.
            x = 1
            DictItem(x) = New DatadictInfo(sYear, l_sDesc, heading1, heading2, mask1, fldlen, type2, fldpro)
            DictItem(x).DTableName = "GLYEAR"
            ' YearStart is field 0 and GLYEAR's unique key, so a new GLYEAR table is created with
            ' this column, as "datetime NOT NULL".
            DictItem(x).DfldName(0) = "YearStart" : DictItem(x).DfldType1(0) = "d" : DictItem(x).DfldType3(0) = "NOT NULL"
            DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
            DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
            DictItem(x).DfldName(3) = "YearEnd" : DictItem(x).DfldType1(3) = "d"
            DictItem(x).DfldName(4) = "Posted" : DictItem(x).DfldType1(4) = "i" : DictItem(x).DfldType2(4) = "1" : DictItem(x).DfldDefVal(4) = 0
            DictItemMaxfld(x) = DictItem(x).MaxFld
            If isDelTable = True Then
                DataTable2.Clear()
                sqlstr = "DROP TABLE IF EXISTS " & DictItem(x).DTableName
                Call opensqldbase(sqlstr, DataTable2, DbCount)
            End If
            If isCreateTable = True Then
                DictItem(x).CheckFld()
            End If
        End If

        ' Registered for every SysKey. These three tables are only described here; no drop and no
        ' CheckFld is run for them.
        ReDim l_sDesc(DfldMax)
        ReDim heading1(DfldMax)
        ReDim heading2(DfldMax)
        ReDim mask1(DfldMax)
        ReDim fldlen(DfldMax)
        ReDim type2(DfldMax)
        ReDim fldpro(DfldMax)
        ' guser, pgmaccess and pgmid keep slots 48 to 50 whatever SysKey is, so no pos or sac
        ' table may use those slots.
        x = 48
        DictItem(x) = New DatadictInfo(suser_code, l_sDesc, heading1, heading2, mask1, fldlen, type2, fldpro)
        DictItem(x).DTableName = "guser"
        DictItem(x).DfldName(0) = "user_code" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "20" : DictItem(x).DfldType3(0) = "NOT NULL"
        DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
        DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
        DictItem(x).DfldName(3) = "user_name" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "40"
        ' user_passwd is defined as an ordinary varchar(20) text field in the dictionary.
        DictItem(x).DfldName(4) = "user_passwd" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(4) = "20"
        DictItem(x).DfldName(5) = "grade" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "3"
        ' Names 0 to 5 are set and slot 6 is empty after ClearTable, so this stores 5.
        DictItemMaxfld(x) = DictItem(x).MaxFld
        ReDim l_sDesc(DfldMax)
        ReDim heading1(DfldMax)
        ReDim heading2(DfldMax)
        ReDim mask1(DfldMax)
        ReDim fldlen(DfldMax)
        ReDim type2(DfldMax)
        ReDim fldpro(DfldMax)

        ' pgmaccess has fields 0 to 4, with user_code and pgmid both NOT NULL.
        x = 49
        DictItem(x) = New DatadictInfo(suser_code, l_sDesc, heading1, heading2, mask1, fldlen, type2, fldpro)
        DictItem(x).DTableName = "pgmaccess"
        DictItem(x).DfldName(0) = "user_code" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "20" : DictItem(x).DfldType3(0) = "NOT NULL"
        DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
        DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
        DictItem(x).DfldName(3) = "pgmid" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "10" : DictItem(x).DfldType3(3) = "NOT NULL"
        DictItem(x).DfldName(4) = "remark" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(3) = "30"
        DictItemMaxfld(x) = DictItem(x).MaxFld
        ReDim l_sDesc(DfldMax)
        ReDim heading1(DfldMax)
        ReDim heading2(DfldMax)
        ReDim mask1(DfldMax)
        ReDim fldlen(DfldMax)
        ReDim type2(DfldMax)
        ReDim fldpro(DfldMax)
        ' pgmid has fields 0 to 7. menuid and co_code are NOT NULL like the pgmid column.
        x = 50 'pgmid 
        DictItem(x) = New DatadictInfo(sPgmid, l_sDesc, heading1, heading2, mask1, fldlen, type2, fldpro)
        DictItem(x).DTableName = "pgmid"
        DictItem(x).DfldName(0) = "pgmid" : DictItem(x).DfldType1(0) = "t" : DictItem(x).DfldType2(0) = "10" : DictItem(x).DfldType3(0) = "NOT NULL"
        DictItem(x).DfldName(1) = "ludate" : DictItem(x).DfldType1(1) = "d"
        DictItem(x).DfldName(2) = "status" : DictItem(x).DfldType1(2) = "t" : DictItem(x).DfldType2(2) = "20"
        DictItem(x).DfldName(3) = "pgm_name" : DictItem(x).DfldType1(3) = "t" : DictItem(x).DfldType2(3) = "40"
        DictItem(x).DfldName(4) = "remark" : DictItem(x).DfldType1(4) = "t" : DictItem(x).DfldType2(4) = "200"
        DictItem(x).DfldName(5) = "grade" : DictItem(x).DfldType1(5) = "t" : DictItem(x).DfldType2(5) = "3"
        DictItem(x).DfldName(6) = "menuid" : DictItem(x).DfldType1(6) = "t" : DictItem(x).DfldType2(6) = "10" : DictItem(x).DfldType3(6) = "NOT NULL"
        DictItem(x).DfldName(7) = "co_code" : DictItem(x).DfldType1(7) = "t" : DictItem(x).DfldType2(7) = "10" : DictItem(x).DfldType3(7) = "NOT NULL"
        ' Names 0 to 7 are set, so this stores 7.
        DictItemMaxfld(x) = DictItem(x).MaxFld

        'make restore file
        fp2 = FreeFile()
        ' OpenMode.Output truncates, so restore.txt is rewritten on every call and ends up holding
        ' only the USE line. dbPath1 is joined directly to the file name, so it must end with a
        ' path separator.
        FileOpen(fp2, dbPath1 & "restore.txt", OpenMode.Output)
        ' Example: with DbaseName "shopdb" the line is "USE shopdb ;".
        sqlstr = "USE " & DbaseName & " ;"
        ' PrintLine ends the statement with a line break.
        PrintLine(fp2, sqlstr)
        ' The file is closed at once, so restore.txt can be read as soon as dictmain returns.
        FileClose(fp2)
    End Sub

    ''' <summary>
    ''' GetProcessesByName includes this process, so UBound is 0 when only this copy runs. With two
    ''' copies the array has 2 entries, UBound is 1 and the result is True. Any process with the
    ''' same executable name counts, wherever it was started from.
    ''' </summary>
    Public Function PrevInstance() As Boolean
        'Purpose : Determine if a previous instance of the program already 
        '          exists.
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            ' Example: with three copies running, the array has 3 entries and UBound is 2, so the
            ' result is still True.
            PrevInstance = True
        Else
            PrevInstance = False
        End If
    End Function

    ''' <summary>
    ''' One table's entry in the data dictionary. Field i is described by element i of each array.
    ''' The arrays are parallel and each must have at least DfldMax + 1 elements. DictItem is an
    ''' array of this structure, so "DictItem(x).Member = ..." writes into the array element itself.
    ''' Copying an element to a local copies the structure, but both copies still point at the same
    ''' arrays.
    ''' </summary>
    Public Structure DatadictInfo
        Public DTableName As String ' The table name
        ''' <summary>
        ''' MaxFld stops at the first empty name, so names must be filled from index 0 upward
        ''' without gaps.
        ''' </summary>
        Public DfldName() As String  ' The field names
        Public DfldType1() As String      ' The field types
        ''' <summary>
        ''' Used as the width for t and i; ignored for d, n and ne.
        ''' </summary>
        Public DfldType2() As String      ' The field lengths
        ''' <summary>
        ''' DefDataType appends this text after the type. Every value set in dictmain is "NOT NULL".
        ''' </summary>
        Public DfldType3() As String  ' Use a field is null
        ''' <summary>
        ''' A .NET numeric format string. DefDataType never reads it.
        ''' </summary>
        Public DfldMask() As String  ' The field masks (formats)
        Public DfldDefVal() As String  ' The field default value when inserting record for unused field
        ''' <summary>
        ''' ClearTable sets every entry to "", and nothing in this module writes it after that.
        ''' </summary>
        Public DfldVal() As String  ' The field value when inserting record

        ''' <summary>
        ''' The arrays are stored by reference, not copied, so each entry needs arrays of its own,
        ''' and dictmain ReDims them before every table. ClearTable runs last and empties every
        ''' array and also DTableName. The TTableName argument is therefore always lost, and the
        ''' name must be set after construction.
        ''' </summary>
        Public Sub New(ByVal TTableName As String, ByVal TfldName() As String, ByVal TfldType1() As String, ByVal TfldType2() As String, ByVal TfldType3() As String, ByVal TfldMask() As String, ByVal TfldDefVal() As String, ByVal TfldVal() As String)
            DTableName = TTableName
            DfldName = TfldName
            DfldType1 = TfldType1
            DfldType2 = TfldType2
            DfldType3 = TfldType3
            DfldMask = TfldMask
            DfldDefVal = TfldDefVal
            DfldVal = TfldVal
            ' ClearTable writes through the arrays just stored, so the caller's arrays are emptied
            ' too. The arrays passed in must already have at least DfldMax + 1 elements.
            ClearTable()
        End Sub

        ' Clear all entries of the table
        Public Sub ClearTable()
            Dim x As Integer
            DTableName = ""
            ' Runs over indexes 0 to DfldMax, so any array shorter than DfldMax + 1 throws here.
            ' Every slot is set to "", so unused fields read as empty.
            For x = 0 To DfldMax
                ' Example: with DfldMax 50 this clears 51 slots in each of the seven arrays.
                DfldName(x) = ""
                DfldType1(x) = "" : DfldType2(x) = "" : DfldType3(x) = "" : DfldMask(x) = "" : DfldDefVal(x) = "" : DfldVal(x) = ""
            Next
        End Sub

        '' return maximum no of fld; no of array start at 0
        Public Function MaxFld() As Integer
            Dim x As Integer
            ' Stays DfldMax only when all 51 names are non-empty.
            MaxFld = DfldMax
            For x = 0 To DfldMax
                ' Example: brand sets names 0 to 3, so x = 4 is the first empty name and MaxFld is
                ' 3. If name 0 is empty, the result is -1 and CheckFld's field loop runs no times.
                If Len(DfldName(x)) = 0 Then
                    MaxFld = x - 1
                    Exit For
                End If
            Next
            Return MaxFld
        End Function

        ''' <summary>
        ''' Brings the table DTableName in line with this dictionary entry. It creates the table if
        ''' it is missing. It then renames, retypes or appends columns, working by position, and
        ''' finally adds the unique key for the tables named below. Columns are matched by position,
        ''' not by name. New fields may therefore only be appended after the last dictionary field:
        ''' a field inserted in the middle renames the existing column at that place instead of
        ''' adding a new one.
        ''' </summary>
        Public Sub CheckFld()
            Dim Sqlstr1 As String, sqlstr As String
            ' Scratch table for SHOW TABLES and CREATE TABLE.
            Dim NullTempDatatable As New DataTable
            ' VB gives each name in this Dim its own New DataTable. DataTable2 holds the DESCRIBE
            ' output and the ALTER result; DataTable3 holds the SHOW INDEX output.
            Dim DataTable2, DataTable3 As New DataTable
            Dim fq1 As Boolean, fq2 As Integer, FieldName As String, N_Fieldtype1 As String, O_FieldType1 As String
            Dim x1, x2, x3 As Integer, xn As String, xo As String
            Dim tableExists As Boolean, ModifyStr, M2 As String
            ' Overwritten by every opensqldbase call. Each later step reads the count from the
            ' call just before it.
            Dim dbopenrst As Integer = 0

            NullTempDatatable.Clear()
            ' Lists the tables of the database that mysqlconnstring connects to.
            sqlstr = "SHOW TABLES "
            ' SHOW TABLES returns one row per table with the name in column 0. Names are compared
            ' trimmed and with VB's case-sensitive string equality.
            Call opensqldbase(sqlstr, NullTempDatatable, dbopenrst)
            tableExists = False
            ' The loop does not stop at a match. It checks every row, which gives the same result.
            For fq2 = 0 To NullTempDatatable.Rows.Count - 1
                If Trim(NullTempDatatable.Rows(fq2)(0)) = Trim(DTableName) Then
                    tableExists = True
                End If
            Next
            ' A missing table is created with field 0 only. DESCRIBE then reports one column, and
            ' the loop below adds every later field with ADD COLUMN, so a new table and an
            ' existing one are upgraded by the same path.
            If tableExists = False Then
                ' Example for brand: M2 is "varchar(10) NOT NULL", so the statement is "CREATE
                ' TABLE IF NOT EXISTS brand (brand_code varchar(10) NOT NULL) CHARACTER SET UTF8
                ' COLLATE UTF8_BIN".
                M2 = DefDataType(0)
                xn = "(" & Trim(DfldName(0)) & " " & M2 & ")"
                NullTempDatatable.Clear()
                ' UTF8_BIN compares bytes, so text comparisons and the unique keys below are
                ' case-sensitive. Codes that differ only in case count as different rows.
                sqlstr = "CREATE TABLE IF NOT EXISTS " & DTableName & " " & xn & " CHARACTER SET UTF8 COLLATE UTF8_BIN "
                ' IF NOT EXISTS makes the statement do nothing if a table with this name is
                ' already there.
                Call opensqldbase(sqlstr, NullTempDatatable, dbopenrst)
            End If

            ' Read the table structure
            DataTable2.Clear()

            ' DESCRIBE gives one row per column in table order, with the column name in column 0
            ' and its type text in column 1. Row x1 is compared with dictionary field x1.
            sqlstr = "DESCRIBE " & DTableName

            ' A new table yields one row here, and the ALTER below then adds every other field.
            Call opensqldbase(sqlstr, DataTable2, dbopenrst)
            ' When DESCRIBE returns no rows, nothing is altered and no unique key is added for
            ' this table.
            If dbopenrst <= 0 Then
                ' empty file
            Else
                ' Collects every column change into one comma-separated list, so that a single
                ' ALTER TABLE applies them all.
                ModifyStr = ""
                ' xo holds the previous dictionary field name. It is the AFTER anchor, so appended
                ' columns keep dictionary order.
                xo = Trim(DfldName(0))

                ' Walks dictionary fields 0 to MaxFld(). Table columns beyond the last dictionary
                ' field are never touched or dropped. Example: a table with 4 columns and a
                ' dictionary with fields 0 to 5. Fields 0 to 3 are compared with columns 0 to 3.
                ' Field 4 becomes ADD COLUMN ... AFTER field 3, and field 5 becomes ADD COLUMN ...
                ' AFTER field 4.
                For x1 = 0 To MaxFld()
                    If x1 <= DataTable2.Rows.Count - 1 Then  'must be careful data-dictionary maxfield is larger than file no. of field
                        ' Fq2 and fq2 are the same variable, because VB names are not
                        ' case-sensitive.
                        Fq2 = x1 ' datatable2 is 0 base;
                        ' Same name at the same position, so only the type is checked. M2 and the
                        ' DESCRIBE type are compared as plain strings, so any textual difference
                        ' produces a MODIFY COLUMN.
                        If Trim(DfldName(x1)) = Trim(DataTable2.Rows(fq2)(0)) Then ' modify dfldtype data type or size
                            ' Column 1 of DESCRIBE is the type text, such as "varchar(20)".
                            ' Whether the column allows NULL is reported in a separate column.
                            O_FieldType1 = DataTable2.Rows(fq2)(1)
                            O_FieldType1 = Trim(O_FieldType1)
                            M2 = DefDataType(x1)
                            ' An empty definition means DefDataType had nothing to build for this
                            ' field, and the field is left out of the ALTER.
                            If M2 <> "" Then
                                ' Example: brand_code's M2 is "varchar(10) NOT NULL", while the
                                ' DESCRIBE type text is "varchar(10)". A field with DfldType3 set
                                ' is therefore listed in a MODIFY COLUMN on each run. A plain
                                ' field such as "varchar(20)" or "datetime" matches and is
                                ' skipped.
                                If M2 <> O_FieldType1 Then
                                    If ModifyStr <> "" Then
                                        ModifyStr = ModifyStr & ",  MODIFY COLUMN " & Trim(DfldName(x1)) & " " & M2
                                    Else
                                        ModifyStr = " MODIFY COLUMN " & Trim(DfldName(x1)) & " " & M2
                                    End If
                                End If
                            End If
                        Else
                            ' Different name at this position. CHANGE COLUMN renames the existing
                            ' column to the dictionary name and sets its type, and the column
                            ' keeps its data. A field renamed in the dictionary reaches the table
                            ' this way.
                            M2 = DefDataType(x1)
                            If M2 <> "" Then
                                If ModifyStr <> "" Then
                                    ' Example: if position 3 of brand holds a column named
                                    ' brand_name, this adds "CHANGE COLUMN brand_name brand
                                    ' varchar(40)".
                                    ModifyStr = ModifyStr & ",  CHANGE COLUMN " & Trim(DataTable2.Rows(fq2)(0)) & " " & Trim(DfldName(x1)) & " " & M2
                                Else
                                    ModifyStr = " CHANGE COLUMN " & Trim(DataTable2.Rows(fq2)(0)) & " " & Trim(DfldName(x1)) & " " & M2
                                End If
                            End If

                        End If
                    Else
                        ' The dictionary has more fields than the table has columns, so the
                        ' remaining fields are added after the previous dictionary field.
                        M2 = DefDataType(x1)
                        If M2 <> "" Then
                            If ModifyStr <> "" Then
                                ' Example: for a ctrl_ table created with ludate only, field 1
                                ' becomes "ADD COLUMN status varchar(20) AFTER ludate" and field 2
                                ' becomes "ADD COLUMN shop varchar(3) NOT NULL AFTER status".
                                ModifyStr = ModifyStr & ",  ADD COLUMN " & Trim(DfldName(x1)) & " " & M2 & " AFTER " & xo
                            Else
                                ModifyStr = " ADD COLUMN " & Trim(DfldName(x1)) & " " & M2 & " AFTER " & xo
                            End If

                        End If
                    End If
                    ' Set even when a field was skipped, so the next ADD COLUMN is anchored to
                    ' this field's name.
                    xo = Trim(DfldName(x1))
                Next
                ' All changes are joined into one ALTER TABLE statement, and nothing runs when the
                ' table already matches. Example: "ALTER TABLE brand  MODIFY COLUMN status
                ' varchar(20),  ADD COLUMN brand varchar(40) AFTER status".
                If ModifyStr <> "" Then
                    ModifyStr = "ALTER TABLE " & DTableName & " " & ModifyStr
                    DataTable2.Clear()
                    ' If the ALTER fails, the exception leaves CheckFld, and the unique key step
                    ' below does not run for this table.
                    Call opensqldbase(ModifyStr, DataTable2, dbopenrst)
                End If
                ' Unique keys are added only on the branch where DESCRIBE returned rows, only for
                ' the SysKey in use, and only for the tables named below. Other tables get no key
                ' here.
                If SysKey = "pos" Then
                    If DTableName = "brand" Then
                        ' SHOW INDEX returns one row for each column of each index on the table.
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        ' Primary_key is only the name given to an ordinary unique index. MySQL
                        ' names a real primary key PRIMARY, so this does not set the table's
                        ' primary key.
                        FieldName = "Primary_key"
                        fq1 = True
                        ' fq1 stays True, and the index is then created, unless some SHOW INDEX
                        ' row holds the text Primary_key in its third column (Key_name). dbopenrst here is
                        ' the row count of SHOW INDEX.
                        For fq2 = 0 To dbopenrst - 1
                            ' A composite index gives one row per column, all with the same
                            ' Key_name, and any one of them clears fq1. A table with no indexes
                            ' returns 0 rows, so fq1 stays True.
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' CREATE UNIQUE INDEX fails if the table already holds duplicate
                            ' values in the key columns, so existing rows must be unique before
                            ' this runs. The same holds for every key below.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (brand_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    ' Same check-then-create steps as for brand; only the key column differs.
                    If DTableName = "category" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per category_code.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (category_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "paymeth" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per paymeth_code.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (paymeth_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "product" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per prd_code. product, product3 and product4 each allow one
                            ' row per prd_code, so a join between any two of them on prd_code
                            ' matches at most one row on each side.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (prd_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "prd_key" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' Unique on prd_key only, so the same prd_code may appear under
                            ' several keys.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (prd_key) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "product2" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per shop and product code.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, prd_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "product3" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' Same key as product, on prd_code alone.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (prd_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "product4" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' Same key as product, on prd_code alone.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (prd_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "customer" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per customer_code.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (customer_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "remark1" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per remark1_code.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (remark1_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "shop" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per shopno.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shopno) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "vendor" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per vendor_code.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (vendor_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "invd1" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One header row per shop and invoice number, so the same number may
                            ' repeat in different shops.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, inv_no) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "invh1" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' Same header key as invd1, on shop and inv_no.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, inv_no) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "invd2" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' Line key: the same product may appear on several lines of one
                            ' invoice as long as row_seq differs.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, inv_no, row_seq, prd_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "invh2" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' Same line key as invd2.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, inv_no, row_seq, prd_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "his_invamt" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One total per shop, invoice date and payment code.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, inv_date, payment_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "inv_his" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' trn_type is part of the key, so one invoice line can appear once for
                            ' each transaction type.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, inv_no, trn_type, row_seq, prd_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "purch_his" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' shop_actual is part of the key, so the same purchase line may appear
                            ' once for each actual shop.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, purch_no, trn_type, row_seq, prd_code, shop_actual) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "purchd1" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One header row per shop and purchase number.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, purch_no) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "purchd2" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' Line key: the same product may appear on several lines of one
                            ' purchase as long as row_seq differs.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, purch_no, row_seq, prd_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "stktake1" Then ' stocktake table
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One stocktake header per shop and transaction number.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, trn_no) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "stktake2" Then ' stocktake table
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' Line key for stocktake rows, matching the shape of the invoice and
                            ' purchase line keys.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, trn_no, row_seq, prd_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "stock_qty" Then ' stock qty table
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One quantity row per shop and product.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, prd_code) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "stock_qty_his" Then ' stock qty history table
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One history row per shop, product and post date.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop, prd_code, post_date) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "useraccesslog" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' Two log entries for the same user with the same ludate collide.
                            ' ludate is declared NOT NULL in dictmain for this key.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (user_code, ludate) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "ctrl_invno" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' Keyed on shop alone, so each ctrl_ table holds at most one counter
                            ' row per shop.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "ctrl_purchno" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' As with ctrl_invno, at most one row per shop.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "ctrl_prdno" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' As with ctrl_invno, at most one row per shop.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "ctrl_saleno" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' As with ctrl_invno, at most one row per shop.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "ctrl_stkgrnno" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' As with ctrl_invno, at most one row per shop.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "ctrl_stktrnno" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' As with ctrl_invno, at most one row per shop.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If

                    If DTableName = "ctrl_stktakeno" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' As with ctrl_invno, at most one row per shop.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "post_todate" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One post date row per shop and date.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (shop,post_date) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                End If

                If SysKey = "sac" Then
                    ' The sac keys are only reached when SysKey is "sac". Under "pos", these names
                    ' never match, because no sac table is checked there.
                    If DTableName = "ACBAL" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One balance per account code and AsAtDate. AsAtDate is not declared
                            ' NOT NULL in dictmain, and MySQL unique indexes let rows with NULL in
                            ' a key column repeat.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (AcCode, AsAtDate) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "ACCODE" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per account code.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (AcCode) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "GLTRN" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per voucher number.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (VoucherNo) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                    If DTableName = "GLYEAR" Then
                        Sqlstr1 = "SHOW INDEX FROM " & DTableName
                        DataTable3.Clear()
                        Call opensqldbase(Sqlstr1, DataTable3, dbopenrst)
                        FieldName = "Primary_key"
                        fq1 = True
                        For fq2 = 0 To dbopenrst - 1
                            If DataTable3.Rows(fq2)(2) = FieldName Then
                                fq1 = False
                            End If
                        Next fq2
                        If fq1 = True Then
                            ' One row per YearStart.
                            xn = "CREATE UNIQUE INDEX " & FieldName & " ON " & DTableName & " (YearStart) "
                            DataTable3.Clear()
                            Call opensqldbase(xn, DataTable3, dbopenrst)
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Maps one dictionary field to a MySQL column definition. t becomes varchar(length), and i
        ''' becomes int(length). n becomes double and d becomes datetime, both ignoring DfldType2.
        ''' DfldType3 is appended after one space. Examples: t, "10", "NOT NULL" gives "varchar(10)
        ''' NOT NULL"; i, "7" gives "int(7)"; n, "12" gives "double". Any other type code gives "".
        ''' If DfldType3 is set, only that text is returned, such as "NOT NULL".
        ''' </summary>
        Private Function DefDataType(ByVal Fldno As Integer) As String
            Dim x, y As Integer
            Dim sDataType As String
            Dim fg As String
            ' Starts empty, so an unknown type code with no DfldType3 returns "".
            DefDataType = ""
            sDataType = ""
            ' Type codes are compared exactly, so a value such as "T" or " t" falls through to the
            ' empty result.
            fg = DfldType1(Fldno)


            If fg = "t" Then
                ' Example: DfldType2 "40" gives "varchar(40)".
                sDataType = "varchar(" & DfldType2(Fldno) & ")"
            ElseIf fg = "d" Then
                sDataType = "datetime"
            ElseIf fg = "n" Or fg = "ne" Then
                ' n and ne produce the same column type; nothing here tells them apart.
                sDataType = "double"
            ElseIf fg = "i" Then
                ' Example: DfldType2 "3" gives "int(3)".
                sDataType = "int(" & DfldType2(Fldno) & ")"

            Else

                sDataType = ""

            End If
            ' DfldDefVal and DfldMask never reach the column definition. No DEFAULT clause is
            ' produced, so default values exist only in the dictionary.
            If DfldType3(Fldno) <> "" Then
                ' Example: "varchar(10)" & " " & "NOT NULL" gives "varchar(10) NOT NULL".
                sDataType = sDataType & " " & DfldType3(Fldno)
            End If
            ' Trim removes the leading space left when the type was empty, so an unknown code with
            ' NOT NULL returns just "NOT NULL".
            sDataType = Trim(sDataType)
            DefDataType = sDataType
        End Function

    End Structure

    Public testPgmLogicOn As Boolean
    Public testPgmLogic As String = ""
    ''' <summary>
    ''' The highest field index in every dictionary array, so each array has DfldMax + 1 = 51
    ''' elements. ClearTable and MaxFld both loop up to it, and the widest table here uses fields 0
    ''' to 29.
    ''' </summary>
    Public DfldMax As Integer = 50
    Public pastdatemsg As Boolean = True


    Public defaultmenu As Integer = 0 '1=employee, 2=credit/debit note, 3=GRN
    Public defaultmenuname As String = ""
    Public shopno As String
    Public SysRunNoTime As Integer = 0
    'no. of txn run each time is to tell user to do maintenance e.g. backup dbf, pack dbf


    Public DictItem(ItemMaxno) As DatadictInfo
    ''' <summary>
    ''' DictItemMaxfld(x) holds the MaxFld of DictItem(x) as cached by dictmain. Both arrays have
    ''' slots 0 to 80.
    ''' </summary>
    Public DictItemMaxfld(ItemMaxno) As Integer
    Public shoptext, shoptel, shopadd1, shopadd2, shopadd3 As String
    ''' <summary>
    ''' dbPath1 is used as a plain prefix for errlog.txt, restore.txt and the Access files, with no
    ''' separator added.
    ''' </summary>
    Public dbPath1, datapasswd1 As String
    ''' <summary>
    ''' Every opensqldbase and savesqldbase call opens its own connection with this string.
    ''' </summary>
    Public mysqlconnstring As String
    ''' <summary>
    ''' DbaseName is written into restore.txt by dictmain as the target of its USE statement.
    ''' </summary>
    Public DbaseName, BackupPath, BackupString1 As String
    ''' <summary>
    ''' Declared after the arrays that use it, which VB allows for module constants. Changing it
    ''' resizes DictItem and DictItemMaxfld together.
    ''' </summary>
    Private Const ItemMaxno As Integer = 80 'tableno.
    ''' <summary>
    ''' When True, dictmain drops each table it defines before checking it, and all rows in those
    ''' tables are lost.
    ''' </summary>
    Public isDelTable As Boolean
    ''' <summary>
    ''' pass2param(20) has 21 elements, indexes 0 to 20.
    ''' </summary>
    Public pass2param(20) As String
    Public menuid As String
    Public todate1 As DateTime 'dr.record
    Public todate2 As DateTime 'cs.record
    Public postdate As DateTime 'dr.record
    Public enquiry As Boolean
    Public hinv As Boolean
    Public invnew As Boolean
    Public mainmenu As Integer
    Public pgmid As String
    Public debugon As Boolean
    ''' <summary>
    ''' SysKey "pos" or "sac" selects the table set in dictmain and which unique keys CheckFld adds.
    ''' Any other value loads only guser, pgmaccess and pgmid.
    ''' </summary>
    Public SysKey, CoKey, coname1, coname2 As String
    Public userid As String
    Public userport As Integer
    ''' <summary>
    ''' Written into every error log line by writeerrlog.
    ''' </summary>
    Public userstatus As String
    Public defenqprd As String = ""
    ' 
    Public install_date As Date
    Public trial_FTime As Date
    Public SysVersion1 As String
    ''' <summary>
    ''' When True, dictmain runs CheckFld for each table it defines, creating it or upgrading its
    ''' columns and key.
    ''' </summary>
    Public isCreateTable As Boolean
    Public display_CommPort As Integer
    ''' <summary>
    ''' In this Dim, passwdok1 and passwdok2 are Boolean; only passwdpgmdefault is a Form.
    ''' </summary>
    Public passwdpgmdefault As Form, passwdok1, passwdok2 As Boolean
End Module
