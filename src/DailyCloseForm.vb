' Closes one shop's business day. When the form loads, postprocess runs with posting False and
' writes a summary of the open invoices into the second text box. When the user confirms the post
' button, postprocess runs again with posting True. That run dumps the database and moves each
' qualifying invoice and its lines from the open tables to the history tables. It also records
' totals per payment method, the close date and a stock snapshot, then prints the report through
' print1 and the PrintPage handler. Each per-box text handler sets texti before calling a shared
' routine that reads it.
Option Strict Off
Option Explicit On
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing

Public Class DailyCloseForm

    ''' <summary>
    ''' Set when Enter is pressed or validation runs. The shared TextChanged routine acts only while
    ''' it is set and clears it first, so each Enter or leave runs the per-box work once.
    ''' </summary>
    Dim textleave As Boolean
    ''' <summary>
    ''' Index of the text box whose event is being handled. Every per-box handler sets it before
    ''' calling a shared routine, and the shared routines select on it.
    ''' </summary>
    Dim texti As Integer
    ''' <summary>
    ''' Result of the shared validation. When True, the Validating handler cancels leaving the box
    ''' and selects all of its text.
    ''' </summary>
    Dim texterr As Boolean
    ''' <summary>
    ''' Indexed access to the form's text boxes. db_init fills slots 0 and 1, and no other slot is
    ''' assigned in this class.
    ''' </summary>
    Dim textboxes(50) As TextBox
    Dim comboboxes(50) As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The designer title, saved in form_init before the company, database and shop names are added
    ''' to it. It names the print job and the preview window.
    ''' </summary>
    Dim printpgmname As String
    ''' <summary>
    ''' False for the on-screen preview built at load, True once the user confirms. postprocess
    ''' reads it to choose between writing to the database and printer or only filling the summary
    ''' box.
    ''' </summary>
    Dim posting As Boolean
    ''' <summary>
    ''' Payment code used when an invoice's payment slot is blank. Unlabelled amounts are therefore
    ''' counted under the paymeth row whose code is CASH, if there is one.
    ''' </summary>
    Dim defaultpaycash As String
    ''' <summary>
    ''' Rounding factor for rated amounts in the report. At 10 the rated total comes out rounded to
    ''' one decimal.
    ''' </summary>
    Dim amtpt As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Concatenating with an empty string turns the value into text. MySqlHelper.EscapeString then
    ''' escapes quotes in it before it is placed inside the quoted literals of the built queries.
    ''' </summary>
    Private Function sqlstr(ByVal value As Object) As String
        Return MySqlHelper.EscapeString("" & value)
    End Function

    ''' <summary>
    ''' form_init must run first, because it fills the textboxes array that the rest of this handler
    ''' uses.
    ''' </summary>
    Private Sub DailyCloseForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        form_init()
        ' Only a warning at load. The post checks the printer again before it prints.
        If Not PrintDocument1.PrinterSettings.IsValid Then
            MsgBox("沒有設定印表機")
        End If

        ' tempdate and todate1 are shared with other code. The close date shown here and used by
        ' postprocess comes from todate1.
        tempdate = todate1
        Dim todatestr As String = Formatdate2(tempdate)
        textboxes(0).Text = todatestr
        textboxes(1).Text = ""

        defaultpaycash = "CASH" '預設可找續
        amtpt = 10

        ' posting must be False before this call, otherwise opening the form would perform the
        ' post instead of the preview.
        posting = False
        postprocess()
        status.Text = ""
        ' Focus goes to the summary box with the caret at its start, so the top of the preview is
        ' in view.
        textboxes(1).Focus()
        textboxes(1).Select(0, 0)
    End Sub

    ''' <summary>
    ''' When the global mainmenu is 2, a new mainfrm2 is shown as this form closes. For other values
    ''' nothing is opened here.
    ''' </summary>
    Private Sub DailyCloseForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If mainmenu = 2 Then
            Dim frm As New mainfrm2
            frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Maps the designer text boxes to slot 0 (close date) and slot 1 (summary), matching the texti
    ''' values the per-box handlers set.
    ''' </summary>
    Private Sub db_init()
        textboxes(0) = TextBox0
        textboxes(1) = TextBox1
    End Sub

    ''' <summary>
    ''' Sets the title and layout, then calls db_init. It must run before any code uses textboxes.
    ''' </summary>
    Private Sub form_init()
        printpgmname = Me.Text
        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New Point(20, 20)
        ' Maximizing resizes the form, and the SizeChanged handler then repeats the placement
        ' below for the new height.
        Me.WindowState = FormWindowState.Maximized '20180314

        ' The status line is placed 60 pixels above the form's outer bottom edge and both buttons
        ' 120 pixels above it, at fixed left offsets.
        status.Top = Me.Height - 60
        status.Left = 0
        status.Width = Me.Width

        post_butt.Top = Me.Height - 120
        post_butt.Left = 110
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 350

        db_init()
        Label0.Text = "日結日期 :"

    End Sub

    ''' <summary>
    ''' Keeps the status line and buttons anchored to the bottom with the same offsets as form_init.
    ''' A change to one should be made in the other too.
    ''' </summary>
    Private Sub or001_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        status.Top = Me.Height - 60
        status.Left = 0
        status.Width = Me.Width

        post_butt.Top = Me.Height - 120
        post_butt.Left = 110
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 350

    End Sub

    ''' <summary>
    ''' Closing raises the Closed handler, which may reopen the main menu.
    ''' </summary>
    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks for confirmation and, on Yes, reruns postprocess in posting mode for the date shown in
    ''' the first box.
    ''' </summary>
    Private Sub post_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles post_butt.Click
        Dim dresult As MsgBoxResult
        Beep()
        Beep()
        ' Yes/No with the second button as default, so Enter alone answers No.
        dresult = MsgBox("是否要進行 " & textboxes(0).Text & " 日結 ? ", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "日結")
        If dresult = MsgBoxResult.Yes Then
            ' Both buttons are disabled before the post so it cannot be started twice or the form
            ' closed partway. The no-printer and error paths in postprocess re-enable the exit
            ' button, and the post button stays disabled.
            post_butt.Enabled = False
            exit_butt.Enabled = False
            posting = True
            postprocess()
        End If
    End Sub

    ''' <summary>
    ''' Builds the day-close summary from the shop's invd1 rows and, when posting is True, performs
    ''' the close. Pay methods are read first into parallel arrays. Each qualifying invoice then
    ''' adds up to three payment slots to those arrays and to the EPS and deposit totals. When
    ''' posting, invoices and their lines are copied to history and the totals, close date and stock
    ''' are recorded before printing. Otherwise the same report lines go to the summary box.
    ''' </summary>
    Private Sub postprocess()
        ' The parallel arrays have indexes 0 to 20, filled in paymeth code order, so the paymeth
        ' table can hold at most 21 rows.
        Dim paymeth_exist(20), paymeth_desc(20) As String
        Dim itemtotal(20), itemcount(20), itemrate(20) As Double
        Dim totalcount, i, k, result1, x, y As Integer
        Dim x1, pmcount As Integer
        Dim backupline, txt5, txt5lengths, paymeth As String
        ' total_sold1 and total_sold2 split EPS amounts at 7:00 PM. deposit_total1 sums deposit
        ' amounts and deposit_total2 counts them.
        Dim total_count, totaltotal, deposit_total1, deposit_total2, total_sold1, total_sold2 As Double
        Dim total_sold1count, total_sold2count, invoicecount As Integer
        Dim firstinvoice, invoiceno, prdcode, day1 As String
        Dim invoice_date, invoice_time As Date
        Dim hand_receipt As Boolean
        Dim preview As Boolean
        Dim datatable1 As New DataTable
        ' count3 counts errors for the handler at errprocess. Each other count and save pair is
        ' passed to opensqldbase or savesqldbase along with its table.
        Dim count3 As Integer = 0
        Dim save1 As Integer = 1
        Dim dbTable91 As New DataTable
        Dim count91 As Integer = 0
        Dim save91 As Integer = 1
        Dim dbTable92 As New DataTable
        Dim count92 As Integer = 0
        Dim save92 As Integer = 1
        Dim dbTable93 As New DataTable
        Dim count93 As Integer = 0
        Dim save93 As Integer = 1
        Dim dbTable94 As New DataTable
        Dim count94 As Integer = 0
        Dim save94 As Integer = 1
        Dim dbTable95 As New DataTable
        Dim count95 As Integer = 0
        Dim save95 As Integer = 1
        Dim dbTable96 As New DataTable
        Dim count96 As Integer = 0
        Dim save96 As Integer = 1
        Dim dbTable97 As New DataTable
        Dim count97 As Integer = 0
        Dim save97 As Integer = 1
        Dim newrow As DataRow
        Dim dbTable1 As New DataTable
        Dim count1d As Integer = 0
        Dim dbTable2 As New DataTable
        Dim count2d As Integer = 0
        Dim dbTable3 As New DataTable '20210126
        Dim count3d As Integer = 0

        ' With debugon set, errors are not trapped here and pass to the caller. Otherwise they
        ' jump to errprocess.
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo errprocess
        End If
        ' BeginPrint and PrintPage advance pageno one page at a time for this type.
        print1.papernotype = 0 '0 one page
        ' The close date is reset from todate1 and the time taken now. Both are passed through
        ' FormatDate and FormatTime before they are stamped into records and the printout.
        tempdate = todate1
        temptime = Now
        Call FormatDate(tempdate)
        Call FormatTime(temptime)
        dbTable3.Clear() '20210126
        '**************
        'get paymeth
        '***
        Dim selstring3 As String
        ' Columns 0, 3 and 5 of paymeth are read as code, description and rate. Ordering by code
        ' fixes the order of the report lines and of the his_invamt rows.
        selstring3 = "SELECT * from paymeth order by paymeth_code "
        Call opensqldbase(selstring3, dbTable3, count3d)
        ' pmcount is the last index. An empty paymeth table gives -1, so every method loop runs
        ' zero times and no payment amount is matched.
        pmcount = dbTable3.Rows.Count - 1
        For i = 0 To pmcount
            paymeth_exist(i) = dbTable3.Rows(i).Item(0)
            paymeth_desc(i) = dbTable3.Rows(i).Item(3)
            itemrate(i) = dbTable3.Rows(i).Item(5)
        Next
        '***
        datatable1.Clear()
        Dim selstring1 As String
        '***
        '抓出未日結的發票
        '***
        selstring1 = "SELECT * FROM invd1 where shop = '" & shopno & "' order by inv_no "
        Call opensqldbase(selstring1, datatable1, totalcount)
        ' With no open invoices the post button is disabled and the method returns before the wait
        ' cursor, the marker file or the backup.
        If totalcount <= 0 Then
            post_butt.Enabled = False
            MsgBox(tempdate & " 沒有發票")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' updating.txt gets the current time appended. It is deleted after printing or when the
        ' printer check fails.
        If posting = True Then
            result1 = FreeFile()
            FileOpen(result1, dbPath1 & "updating.txt", OpenMode.Append)
            PrintLine(result1, Now)
            FileClose(result1)

            '*** backup file 
            day1 = Format(tempdate, "ddd")
            If day1 = "星期日" Or day1 = "Sun" Then
                day1 = "07"
            End If
            If day1 = "星期一" Or day1 = "Mon" Then
                day1 = "01"
            End If
            If day1 = "星期二" Or day1 = "Tue" Then
                day1 = "02"
            End If
            If day1 = "星期三" Or day1 = "Wed" Then
                day1 = "03"
            End If
            If day1 = "星期四" Or day1 = "Thu" Then
                day1 = "04"
            End If
            If day1 = "星期五" Or day1 = "Fri" Then
                day1 = "05"
            End If
            If day1 = "星期六" Or day1 = "Sat" Then
                day1 = "06"
            End If

            '*** backup.bat file
            result1 = FreeFile()
            FileOpen(result1, dbPath1 & "backup.bat", OpenMode.Output)

            backupline = "mysqldump " & BackupString1

            backupline = backupline & " --skip-opt --no-create-db --no-create-info --add-locks --disable-keys --extended-insert --lock-tables --quick --set-charset "
            backupline = backupline & DbaseName & " > " & BackupPath & "posbackup%1.sql "
            PrintLine(result1, backupline)
            FileClose(result1)

            result1 = FreeFile()
            ' backup.txt holds the weekday code of the latest dump.
            FileOpen(result1, dbPath1 & "backup.txt", OpenMode.Output)
            backupline = day1
            PrintLine(result1, backupline)
            FileClose(result1)

            ' Shell waits for the batch to finish, so the dump is taken before any invoice is
            ' moved. Passing the day code makes the file posbackup03.sql on Wednesdays, so each
            ' weekday's file is replaced a week later.
            result1 = Shell("backup.bat " & day1, AppWinStyle.MinimizedNoFocus, True)

        End If

        ' Taken from the first row of the ordered set before any filtering, so it can name an
        ' invoice that is skipped below.
        firstinvoice = datatable1.Rows(0)(1)

        For k = 0 To totalcount - 1
            ' DateDiff from the invoice date (column 4) to the close date is negative when the
            ' invoice is dated after the close day. Such rows stay open and are not counted.
            If DateDiff(DateInterval.Day, datatable1.Rows(k)(4), tempdate) < 0 Then
            Else
                ' Column 25 set to Y marks a voided invoice, which is skipped and never moved. A
                ' null there counts as not voided.
                If IsDBNull(datatable1.Rows(k)(25)) Then
                Else
                    If CBool(datatable1.Rows(k)(25) = "Y") Then

                        Continue For '有作廢 post_flag
                    End If
                End If
                hand_receipt = False '手上發票
                ' Deposit handling needs the global isDeposit on, with both the deposit flag
                ' (column 26) and the order date (column 27) present.
                If Not IsDBNull(datatable1.Rows(k)(26)) And Not IsDBNull(datatable1.Rows(k)(27)) Then
                    If CBool(isDeposit And (datatable1.Rows(k)(26) = "Y")) Then  '有訂金

                        ' An order date before the close day makes the invoice a hand receipt. It
                        ' is closed only when column 29 is Y, and otherwise it stays open.
                        If (DateDiff(DateInterval.Day, datatable1.Rows(k)(27), tempdate) > 0) Then  'deposit在訂貨日後日結
                            hand_receipt = True '手上發票
                            If IsDBNull(datatable1.Rows(k)(29)) Then  'hand_receipt
                                Continue For
                            End If
                            If Not (datatable1.Rows(k)(29) = "Y") Then  'hand_receipt
                                Continue For
                            End If
                        Else
                            ' The order date is on or after the close day. The net amount, column
                            ' 9 less column 10, goes to the deposit totals and the invoice stays
                            ' open without being counted as a sale. For example, 500 less 0 adds
                            ' 500 and one deposit.
                            hand_receipt = False
                            total_count = 0
                            If IsDBNull(datatable1.Rows(k)(9)) Then
                            Else
                                total_count = datatable1.Rows(k)(9)
                            End If
                            If IsDBNull(datatable1.Rows(k)(10)) Then
                            Else
                                total_count = total_count - datatable1.Rows(k)(10)
                            End If
                            deposit_total1 = deposit_total1 + total_count '訂金合計
                            deposit_total2 = deposit_total2 + 1 '訂金次數
                            Continue For '有訂金
                        End If
                    End If
                End If

                invoiceno = datatable1.Rows(k).Item(1)

                ' While posting, an invoice dated before the close day has its inv_his rows of
                ' type 600201 re-dated in column 2 to the close day, in step with the re-dating of
                ' the invoice row below.
                If posting = True AndAlso (DateDiff(DateInterval.Day, datatable1.Rows(k)(4), tempdate) > 0) Then

                    dbTable97.Clear()
                    Dim selstring97 As String
                    selstring97 = "SELECT * FROM inv_his where shop = '" & sqlstr(shopno) & "' and inv_no = '" & sqlstr(datatable1.Rows(k)(1)) & "' and trn_type = '" & "600201" & "' "
                    Call opensqldbase(selstring97, dbTable97, count97)
                    For x = 0 To count97 - 1
                        dbTable97.Rows(x)(2) = tempdate
                    Next
                    selstring97 = "SELECT * FROM inv_his where shop = '" & sqlstr(shopno) & "' and inv_no = '" & sqlstr(datatable1.Rows(k)(1)) & "' and trn_type = '" & "600201" & "' "
                    Call savesqldbase(selstring97, dbTable97, save97)
                End If

                ' The close date is written into the row before it is copied to invh1, so the
                ' history row carries the close day. In preview this change stays in memory only.
                datatable1.Rows(k)(4) = tempdate
                invoicecount = invoicecount + 1

                ' A hand receipt skips its first payment slot, so only slots two and three add to
                ' its totals.
                If hand_receipt = True Then
                    '手上發票
                Else
                    '   paymeth   cash

                    paymeth = ""
                    If Not IsDBNull(datatable1.Rows(k)(8)) Then
                        paymeth = Trim(datatable1.Rows(k)(8))
                    End If

                    If paymeth = "" Then
                        paymeth = defaultpaycash
                    End If

                    total_count = 0
                    If Not IsDBNull(datatable1.Rows(k)(9)) Then
                        total_count = datatable1.Rows(k)(9)
                    End If
                    If Not IsDBNull(datatable1.Rows(k)(10)) Then
                        total_count = total_count - datatable1.Rows(k)(10)
                    End If
                    ' A zero net amount is ignored. An amount whose trimmed method matches no
                    ' paymeth code is left out of every total.
                    If total_count <> 0 Then
                        For i = 0 To pmcount
                            If Trim(paymeth_exist(i)) = paymeth Then
                                itemtotal(i) += total_count
                                ' itemcount counts payment slots, not invoices. An invoice split
                                ' over two methods adds one to each, and two slots with the same
                                ' method add two.
                                itemcount(i) += 1
                                ' EPS amounts are also split by the invoice time in column 5,
                                ' after FormatTime is applied to both values. Later than 7:00 PM
                                ' goes to total_sold2, otherwise to total_sold1.
                                If paymeth_exist(i) = "EPS" Then
                                    invoice_date = #7:00:00 PM#
                                    Call FormatTime(invoice_date)
                                    invoice_time = datatable1.Rows(k)(5)
                                    Call FormatTime(invoice_time)

                                    If DateDiff(DateInterval.Second, invoice_date, invoice_time) > 0 Then
                                        total_sold2 += total_count
                                        total_sold2count += 1

                                    Else
                                        total_sold1 += total_count
                                        total_sold1count += 1
                                    End If

                                End If
                                ' The search stops at the first matching code, so with duplicate
                                ' codes only the first entry ever receives amounts.
                                Exit For
                            End If
                        Next

                    End If
                End If

                '   paymeth2   cash
                '
                paymeth = ""
                ' Slot two uses columns 12, 13 and 14 and, unlike slot one, is counted for hand
                ' receipts too. Matching and the EPS split work as in slot one.
                If Not IsDBNull(datatable1.Rows(k)(12)) Then
                    paymeth = Trim(datatable1.Rows(k)(12))
                End If

                If paymeth = "" Then
                    paymeth = defaultpaycash
                End If

                total_count = 0
                If Not IsDBNull(datatable1.Rows(k)(13)) Then
                    total_count = datatable1.Rows(k)(13)
                End If
                If Not IsDBNull(datatable1.Rows(k)(14)) Then
                    total_count = total_count - datatable1.Rows(k)(14)
                End If
                If total_count <> 0 Then
                    For i = 0 To pmcount
                        If Trim(paymeth_exist(i)) = paymeth Then
                            itemtotal(i) += total_count
                            itemcount(i) += 1
                            If paymeth_exist(i) = "EPS" Then
                                invoice_date = #7:00:00 PM#
                                Call FormatTime(invoice_date)
                                invoice_time = datatable1.Rows(k)(5)
                                Call FormatTime(invoice_time)

                                If DateDiff(DateInterval.Second, invoice_date, invoice_time) > 0 Then
                                    total_sold2 += total_count
                                    total_sold2count += 1

                                Else
                                    total_sold1 += total_count
                                    total_sold1count += 1
                                End If

                            End If
                            Exit For
                        End If
                    Next
                End If
                '   paymeth3   cash
                '
                paymeth = ""
                ' Slot three uses columns 16, 17 and 18 and follows the same rules as slot two.
                If Not IsDBNull(datatable1.Rows(k)(16)) Then
                    paymeth = Trim(datatable1.Rows(k)(16))
                End If

                If paymeth = "" Then
                    paymeth = defaultpaycash
                End If

                total_count = 0
                If Not IsDBNull(datatable1.Rows(k)(17)) Then
                    total_count = datatable1.Rows(k)(17)
                End If
                If Not IsDBNull(datatable1.Rows(k)(18)) Then
                    total_count = total_count - datatable1.Rows(k)(18)
                End If
                If total_count <> 0 Then
                    For i = 0 To pmcount
                        If Trim(paymeth_exist(i)) = paymeth Then
                            itemtotal(i) += total_count
                            itemcount(i) += 1
                            If paymeth_exist(i) = "EPS" Then
                                invoice_date = #7:00:00 PM#
                                Call FormatTime(invoice_date)
                                invoice_time = datatable1.Rows(k)(5)
                                Call FormatTime(invoice_time)

                                If DateDiff(DateInterval.Second, invoice_date, invoice_time) > 0 Then
                                    total_sold2 += total_count
                                    total_sold2count += 1

                                Else
                                    total_sold1 += total_count
                                    total_sold1count += 1
                                End If

                            End If
                            Exit For
                        End If
                    Next
                End If

                If posting = True Then
                    invoiceno = datatable1.Rows(k).Item(1)

                    dbTable91.Clear()
                    Dim selstring91 As String
                    ' The query on an empty inv_no is used to obtain invh1's columns. Whatever it
                    ' returns is cleared before the copied row is added.
                    selstring91 = "SELECT * FROM invh1 where shop = '" & shopno & "' and inv_no = '' order by inv_no "
                    Call opensqldbase(selstring91, dbTable91, count91)
                    '*** insert to invh1 
                    dbTable91.Clear()
                    newrow = dbTable91.NewRow
                    ' Columns are copied by position up to invh1's column count, so invd1 must
                    ' have at least that many columns in the same order. Null values are left
                    ' unset in the new row.
                    For x = 0 To dbTable91.Columns.Count - 1
                        If IsDBNull(datatable1.Rows(k)(x)) Then
                        Else
                            newrow(x) = datatable1.Rows(k)(x)
                        End If
                    Next
                    dbTable91.Rows.Add(newrow)
                    selstring91 = "SELECT * FROM invh1 where shop = '" & shopno & "' and inv_no = '' order by inv_no "
                    Call savesqldbase(selstring91, dbTable91, save91)
                    '*** 
                    datatable1.Rows(k).Delete()

                    ' The invoice's lines are read from invd2, and invh2 is read for the same
                    ' invoice to get its layout. The invh2 rows read are cleared so that only the
                    ' new copies are saved.
                    dbTable92.Clear()
                    Dim selstring92 As String
                    selstring92 = "SELECT * FROM invd2 where shop = '" & sqlstr(shopno) & "' and inv_no = '" & sqlstr(invoiceno) & "' order by row_seq "
                    Call opensqldbase(selstring92, dbTable92, count92)
                    dbTable93.Clear()
                    Dim selstring93 As String
                    selstring93 = "SELECT * FROM invh2 where shop = '" & sqlstr(shopno) & "' and inv_no = '" & sqlstr(invoiceno) & "' order by row_seq "
                    Call opensqldbase(selstring93, dbTable93, count93)

                    dbTable93.Clear()
                    For y = 0 To count92 - 1
                        ' Each line is re-dated in column 4 before copying, so the invh2 copy
                        ' carries the close day. Column 0 is set to the shop rather than copied,
                        ' and the invd2 line is then deleted.
                        dbTable92.Rows(y)(4) = tempdate
                        newrow = dbTable93.NewRow
                        For x = 1 To dbTable93.Columns.Count - 1
                            If IsDBNull(dbTable92.Rows(y)(x)) Then
                            Else
                                newrow(x) = dbTable92.Rows(y)(x)
                            End If
                        Next
                        newrow(0) = shopno
                        dbTable93.Rows.Add(newrow)
                        dbTable92.Rows(y).Delete()
                    Next
                    ' invh2 is saved before invd2, so if the second save fails the lines remain in
                    ' invd2 rather than being lost.
                    selstring93 = "SELECT * FROM invh2 where shop = '" & sqlstr(shopno) & "' and inv_no = '" & sqlstr(invoiceno) & "' order by row_seq "
                    Call savesqldbase(selstring93, dbTable93, save93)
                    selstring92 = "SELECT * FROM invd2 where shop = '" & sqlstr(shopno) & "' and inv_no = '" & sqlstr(invoiceno) & "' order by row_seq "
                    Call savesqldbase(selstring92, dbTable92, save92)

                End If
            End If
        Next

        selstring1 = "SELECT * FROM invd1 where shop = '" & shopno & "' order by inv_no "
        If posting = True Then
            ' This one save writes both the dates set above and the rows deleted while posting.
            Call savesqldbase(selstring1, datatable1, save1)
            ' post_todate gets one row per post: the shop, the close date, and the close date with
            ' the time as text.
            dbTable94.Clear()
            Dim selstring94 As String
            selstring94 = "SELECT * FROM post_todate where shop = '" & shopno & "' and post_date = '' order by post_date desc"
            Call opensqldbase(selstring94, dbTable94, count94)
            '*** insert to post_todate
            dbTable94.Clear()
            newrow = dbTable94.NewRow
            newrow(0) = shopno
            newrow(1) = tempdate
            newrow(2) = tempdate & ", " & temptime
            dbTable94.Rows.Add(newrow)
            selstring94 = "SELECT * FROM post_todate where shop = '" & shopno & "' and post_date = '' order by post_date desc"
            Call savesqldbase(selstring94, dbTable94, save94)
            ' his_invamt gets one row per payment method with a non-zero total. Each row is
            ' stamped with the shop, the date and time text, userstatus and the close date.
            dbTable95.Clear()
            Dim selstring95 As String
            selstring95 = "SELECT * FROM his_invamt where shop = '" & shopno & "' and inv_date = '' order by shop "
            Call opensqldbase(selstring95, dbTable95, count95)
            dbTable95.Clear()
            For k = 0 To pmcount
                If itemtotal(k) = 0 Then
                    Continue For
                End If
                ' EPS is written as up to two rows with the same code, the first for amounts up to
                ' 7:00 PM and the second for later ones. Each is written only when non-zero, and
                ' both carry the EPS rate.
                If paymeth_exist(k) <> "EPS" Then
                    newrow = dbTable95.NewRow
                    '*** insert to his_invamt
                    newrow(0) = shopno
                    newrow(1) = tempdate & ", " & temptime
                    newrow(2) = userstatus
                    newrow(3) = tempdate
                    newrow(4) = paymeth_exist(k)
                    newrow(5) = itemtotal(k)
                    newrow(6) = itemcount(k)
                    newrow(7) = itemrate(k)
                    dbTable95.Rows.Add(newrow)
                Else
                    '******
                    If Not total_sold1 = 0 Then
                        newrow = dbTable95.NewRow
                        '*** insert to his_invamt
                        newrow(0) = shopno
                        newrow(1) = tempdate & ", " & temptime
                        newrow(2) = userstatus
                        newrow(3) = tempdate
                        newrow(4) = "EPS"
                        newrow(5) = total_sold1
                        newrow(6) = total_sold1count
                        newrow(7) = itemrate(k)
                        dbTable95.Rows.Add(newrow)
                    End If
                    '*** 
                    If Not total_sold2 = 0 Then
                        newrow = dbTable95.NewRow
                        '*** insert to his_invamt
                        newrow(0) = shopno
                        newrow(1) = tempdate & ", " & temptime
                        newrow(2) = userstatus
                        newrow(3) = tempdate
                        newrow(4) = "EPS"
                        newrow(5) = total_sold2
                        newrow(6) = total_sold2count
                        newrow(7) = itemrate(k)
                        dbTable95.Rows.Add(newrow)
                    End If
                    '*** 
                End If
            Next
            ' With deposits enabled, the DEPOSIT row is written even when its total and count are
            ' zero.
            If isDeposit = True Then
                newrow = dbTable95.NewRow
                '*** insert to his_invamt
                newrow(0) = shopno
                newrow(1) = tempdate & ", " & temptime
                newrow(2) = userstatus
                newrow(3) = tempdate
                newrow(4) = "DEPOSIT"
                newrow(5) = deposit_total1
                newrow(6) = deposit_total2
                newrow(7) = 0
                dbTable95.Rows.Add(newrow)
            End If
            ' The 00 row records only the number of invoices closed, with zero amount and zero
            ' rate.
            newrow = dbTable95.NewRow
            newrow(0) = shopno
            newrow(1) = tempdate & ", " & temptime
            newrow(2) = userstatus
            newrow(3) = tempdate
            newrow(4) = "00"
            newrow(5) = 0
            newrow(6) = invoicecount
            newrow(7) = 0
            dbTable95.Rows.Add(newrow)
            '*** insert to his_invamt

            selstring95 = "SELECT * FROM his_invamt where shop = '" & shopno & "' and inv_date = '' order by shop "
            Call savesqldbase(selstring95, dbTable95, save95)

            ' stock_qty_his gets a snapshot of each stock_qty row whose quantity in column 4 is
            ' neither null nor zero.
            dbTable96.Clear()
            Dim selstring96 As String
            selstring96 = "SELECT * FROM stock_qty_his where shop = '" & shopno & "' and post_date = '' order by shop "
            Call opensqldbase(selstring96, dbTable96, count96)
            dbTable96.Clear()
            dbTable1.Clear()
            Dim selstring9 As String
            selstring9 = "SELECT * FROM stock_qty where shop = '" & shopno & "' order by prd_code "
            Call opensqldbase(selstring9, dbTable1, count1d)
            x1 = dbTable1.Rows.Count - 1
            For y = 0 To x1
                If IsDBNull(dbTable1.Rows(y)(4)) Then
                    Continue For
                End If
                If dbTable1.Rows(y)(4) = 0 Then
                    Continue For
                End If
                newrow = dbTable96.NewRow
                '*** insert to stock_qty_his
                newrow(0) = shopno
                newrow(1) = tempdate & ", " & temptime
                newrow(2) = userstatus
                newrow(3) = dbTable1.Rows(y)(3)
                newrow(4) = dbTable1.Rows(y)(4)
                newrow(5) = tempdate
                prdcode = dbTable1.Rows(y)(3) ' prd_code
                dbTable2.Clear()
                Dim selstring2 As String
                ' product2 is looked up by product code. Its column 4 is copied only when exactly
                ' one row matches, otherwise 0 is stored.
                selstring2 = "SELECT * FROM product2  where shop = '" & sqlstr(shopno) & "' and prd_code = '" & sqlstr(prdcode) & "' order by prd_code"
                Call opensqldbase(selstring2, dbTable2, count2d)
                newrow(6) = 0 'stock item qty 
                If count2d = 1 Then
                    If Not IsDBNull(dbTable2.Rows(0)(4)) Then
                        newrow(6) = dbTable2.Rows(0)(4) 'stock item qty from product
                    End If
                End If
                dbTable96.Rows.Add(newrow)
            Next
            selstring96 = "SELECT * FROM stock_qty_his where shop = '" & shopno & "' and post_date = '' order by shop "
            Call savesqldbase(selstring96, dbTable96, save96)
        End If
        If posting = True Then
            ' Leaving here skips the report, so updating.txt, the cursor and the exit button are reset first.
            If PrintDocument1.PrinterSettings.IsValid = False Then
                MsgBox("沒有設定印表機")
                Kill(dbPath1 & "updating.txt")
                Me.Cursor = Cursors.Default
                exit_butt.Enabled = True
                Exit Sub
            End If

            ' After printinit, pagewidth 40 and linemax 999 let PrintPage draw up to 999 buffered
            ' lines on the first page.
            Call printinit()
            print1.pagewidth = 40
            print1.linemax = 999
            '*** print invoice
            preview = False
            txt5 = coname1
            CentreStr(txt5) : prlineRtn(txt5)
            txt5 = coname2
            CentreStr(txt5) : prlineRtn(txt5)
            prlineRtn("")

            ' Each address line is printed centred only when it is not empty, so blank lines are
            ' not added for missing parts.
            If shopadd1 <> "" Then
                txt5 = shopadd1
                CentreStr(txt5) : prlineRtn(txt5)
            End If
            If shopadd2 <> "" Then
                txt5 = shopadd2
                CentreStr(txt5) : prlineRtn(txt5)
            End If
            If shopadd3 <> "" Then
                txt5 = shopadd3
                CentreStr(txt5) : prlineRtn(txt5)
            End If
            txt5 = shoptext
            CentreStr(txt5) : prlineRtn(txt5)

            prlineRtn("")
        Else
            ' In preview only the width is set, and the report lines go to the summary box instead
            ' of print1.
            print1.pagewidth = 40
        End If
        ' From here each report line is either buffered for printing with prlineRtn or appended to
        ' the summary box with CRLF separators, depending on posting.
        txt5 = "日結日期 : " & textboxes(0).Text
        If posting = True Then
            prlineRtn(txt5)
            prlineRtn("")
        Else
            textboxes(1).Text = txt5
            textboxes(1).Text = textboxes(1).Text & vbCrLf
        End If

        txt5 = "第一張發票   : " & firstinvoice
        If posting = True Then
            prlineRtn(txt5)
        Else
            textboxes(1).Text = textboxes(1).Text & vbCrLf
            textboxes(1).Text = textboxes(1).Text & txt5
        End If
        ' invoiceno holds the last invoice that passed the date, void and deposit checks, so rows
        ' skipped later in the order are not shown.
        txt5 = "最後一張發票 : " & invoiceno
        If posting = True Then
            prlineRtn(txt5)
            prlineRtn("")
            prlineRtn("")
        Else
            textboxes(1).Text = textboxes(1).Text & vbCrLf
            textboxes(1).Text = textboxes(1).Text & txt5
            textboxes(1).Text = textboxes(1).Text & vbCrLf
        End If

        txt5 = "銷售現金狀況                     金額"
        If posting = True Then
            prlineRtn(txt5)
        Else
            textboxes(1).Text = textboxes(1).Text & vbCrLf
            textboxes(1).Text = textboxes(1).Text & txt5
        End If

        txt5 = "------------------------- -----------"

        If posting = True Then
            prlineRtn(txt5)
        Else
            textboxes(1).Text = textboxes(1).Text & vbCrLf
            textboxes(1).Text = textboxes(1).Text & txt5
        End If
        ' One line per method with a non-zero total, in paymeth order. EPS gets two lines, one for
        ' each side of the time split.
        For k = 0 To pmcount
            If itemtotal(k) = 0 Then Continue For
            If paymeth_exist(k) <> "EPS" Then
                txt5 = paymeth_desc(k)
                txt5lengths = ""
                ' A rate is applied only when its rounded integer value is non-zero, so a rate
                ' such as 0.4 counts as none. A non-zero rate is shown after the description with
                ' one decimal.
                If CInt(itemrate(k)) <> 0 Then txt5lengths = Format(itemrate(k), "###,##0.0")
                txt5 = Trim(txt5) & " " & txt5lengths
                ' FormatString is given L20, L6 and R11 for the description, count and amount,
                ' which lines up with the 25-plus-11 dash separator.
                txt5 = FormatString(txt5, "L20")
                txt5lengths = Format(CInt(itemcount(k)), "####")
                If Trim(txt5lengths) <> "" Then txt5lengths = "(" & Trim(txt5lengths) & ")"
                txt5lengths = FormatString(txt5lengths, "L6")
                txt5 = txt5 & txt5lengths
                If CInt(itemrate(k)) <> 0 Then
                    ' With amtpt at 10 this is itemtotal × itemrate ÷ 100, rounded half up to one
                    ' decimal. For example, 123.45 at rate 95 gives Int(1172.775 + 0.5) / 10 =
                    ' 117.3.
                    txt5lengths = Format(Int(itemtotal(k) * itemrate(k) / amtpt + 0.5) / amtpt, "#,###,##0.0")
                Else
                    txt5lengths = Format(itemtotal(k), "#,###,##0.0")
                End If
                txt5lengths = FormatString(txt5lengths, "R11")
                txt5 = txt5 & txt5lengths
                If posting = True Then
                    prlineRtn(txt5)
                Else
                    textboxes(1).Text = textboxes(1).Text & vbCrLf
                    textboxes(1).Text = textboxes(1).Text & txt5
                End If
            Else
                ' The EPS lines use the time-split totals rather than itemtotal. The second line's
                ' label adds "7:00 後" and shows the later amounts.
                txt5 = paymeth_desc(k)
                txt5 = FormatString(txt5, "L20")
                txt5lengths = Format(total_sold1count, "####")
                If Trim(txt5lengths) <> "" Then txt5lengths = "(" & Trim(txt5lengths) & ")"
                txt5lengths = FormatString(txt5lengths, "L6")
                txt5 = txt5 & txt5lengths
                txt5lengths = Format(total_sold1, "#,###,##0.0")
                txt5lengths = FormatString(txt5lengths, "R11")
                txt5 = txt5 & txt5lengths
                If posting = True Then
                    prlineRtn(txt5)
                Else
                    textboxes(1).Text = textboxes(1).Text & vbCrLf
                    textboxes(1).Text = textboxes(1).Text & txt5
                End If

                txt5 = paymeth_desc(k)
                txt5 = Trim(txt5) & " 7:00 後"
                txt5 = FormatString(txt5, "L20")
                txt5lengths = Format(total_sold2count, "####")
                If Trim(txt5lengths) <> "" Then txt5lengths = "(" & Trim(txt5lengths) & ")"
                txt5lengths = FormatString(txt5lengths, "L6")
                txt5 = txt5 & txt5lengths
                txt5lengths = Format(total_sold2, "#,###,##0.0")
                txt5lengths = FormatString(txt5lengths, "R11")
                txt5 = txt5 & txt5lengths
                If posting = True Then
                    prlineRtn(txt5)
                Else
                    textboxes(1).Text = textboxes(1).Text & vbCrLf
                    textboxes(1).Text = textboxes(1).Text & txt5
                End If

            End If
            ' The grand total uses the same rated rounding as the method lines. For EPS it adds
            ' the full itemtotal, which equals the two split amounts together.
            If CInt(itemrate(k)) <> 0 Then
                totaltotal += Int(itemtotal(k) * itemrate(k) / amtpt + 0.5) / amtpt
            Else
                totaltotal += itemtotal(k)
            End If
        Next
        txt5 = Space(26) & "-----------"
        If posting = True Then
            prlineRtn(txt5)
        Else
            textboxes(1).Text = textboxes(1).Text & vbCrLf
            textboxes(1).Text = textboxes(1).Text & txt5
        End If

        ' The count on the total line is invoicecount, the number of invoices counted, not the
        ' number of payment slots.
        txt5 = "銷售總額"
        txt5 = FormatString(txt5, "L20")
        txt5lengths = Format(invoicecount, "####")
        If Trim(txt5lengths) <> "" Then txt5lengths = "(" & Trim(txt5lengths) & ")"
        txt5lengths = FormatString(txt5lengths, "L6")
        txt5 = txt5 & txt5lengths
        txt5lengths = Format(totaltotal, "#,###,##0.0")
        txt5lengths = FormatString(txt5lengths, "R11")
        txt5 = txt5 & txt5lengths
        If posting = True Then
            prlineRtn(txt5)
            prlineRtn("")
        Else
            textboxes(1).Text = textboxes(1).Text & vbCrLf
            textboxes(1).Text = textboxes(1).Text & txt5
            textboxes(1).Text = textboxes(1).Text & vbCrLf
        End If
        ' The deposit line is shown only when deposits are enabled and a deposit was found. It is
        ' not part of the sales total.
        If isDeposit = True And (deposit_total1 > 0 Or deposit_total2 > 0) Then
            txt5 = "DEPOSIT 訂金"
            txt5 = FormatString(txt5, "L20")
            txt5lengths = Format(CInt(deposit_total2), "####")
            If Trim(txt5lengths) <> "" Then txt5lengths = "(" & Trim(txt5lengths) & ")"
            txt5lengths = FormatString(txt5lengths, "L6")
            txt5 = txt5 & txt5lengths
            txt5lengths = Format(deposit_total1, "#,###,##0.0")
            txt5lengths = FormatString(txt5lengths, "R11")
            txt5 = txt5 & txt5lengths
            If posting = True Then
                prlineRtn(txt5)
                prlineRtn("")
            Else
                textboxes(1).Text = textboxes(1).Text & vbCrLf
                textboxes(1).Text = textboxes(1).Text & txt5
                textboxes(1).Text = textboxes(1).Text & vbCrLf
            End If
        End If

        txt5 = "- - 日結完成 - -"
        CentreStr(txt5)
        If posting = True Then
            prlineRtn("")
            prlineRtn(txt5)
            prlineRtn("")
            ' The print time is added below the completion line, and the preview does the same.
            txt5 = Now
            prlineRtn(txt5)
            prlineRtn("")
        Else
            'preview data 
            textboxes(1).Text = textboxes(1).Text & vbCrLf
            textboxes(1).Text = textboxes(1).Text & vbCrLf
            textboxes(1).Text = textboxes(1).Text & txt5
            textboxes(1).Text = textboxes(1).Text & vbCrLf

            txt5 = Now
            textboxes(1).Text = textboxes(1).Text & vbCrLf
            textboxes(1).Text = textboxes(1).Text & txt5
            textboxes(1).Text = textboxes(1).Text & vbCrLf
        End If

        ' The cursor is restored before printing so that the preview dialog or any message shows a
        ' normal cursor.
        Me.Cursor = Cursors.Default
        If posting = True Then
            ' In preview mode the report would open in the dialog, whose Closed handler disposes
            ' and recreates the print objects and closes this form.
            If preview = True Then
                startprintinit()
                PrintPreviewDialog1.Document = PrintDocument1
                PrintPreviewDialog1.Text = "預覽 - " & printpgmname
                PrintPreviewDialog1.WindowState = FormWindowState.Maximized '20180314
                PrintPreviewDialog1.ShowInTaskbar = True
                PrintPreviewDialog1.ShowDialog()
            Else
                ' startprintinit prepares print1 before Print raises BeginPrint and PrintPage. The
                ' form is closed right after, and the marker file is deleted last.
                Call startprintinit()
                PrintDocument1.DocumentName = printpgmname
                PrintDocument1.Print()
                PrintDocument1.Dispose()
                Me.Close()
            End If
            Kill(dbPath1 & "updating.txt")
        End If

        ' Keeps normal completion from running into the error handler.
        Exit Sub
' count3 is local to this call and is reset only after errors 75 and 52. Once one error has used
' the quiet retry, later errors of other numbers get no quiet retry.
errprocess:
        Beep()
        ' The first error retries the failing statement once after 200 ms. Errors 75 (path/file
        ' access) and 52 (bad file name or number) reset the counter, tell the user and retry. Any
        ' other error is logged. While posting the post then stops, otherwise the next statement runs.
        count3 = count3 + 1
        Sleep(200)
        If count3 <= 1 Then
            Resume
        End If
        If Err.Number = 75 Or Err.Number = 52 Then
            count3 = 0
            writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
            MsgBox(Err.Number & " " & ErrorToString(Err.Number) & vbLf & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical)
            Resume
        End If
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        If posting = True Then
            Me.Cursor = Cursors.Default
            exit_butt.Enabled = True
            MsgBox(Err.Number & " " & ErrorToString(Err.Number), MsgBoxStyle.Critical)
            Exit Sub
        End If
        Resume Next
    End Sub
    ''' <summary>
    ''' When the user picks a page range, shifts print1.pageno so that PrintPage's increment lands
    ''' on the requested first page, and caps pagemax at ToPage. For papernotype 0 with FromPage 3
    ''' and pageno starting at 0, pageno becomes 2 and the first page printed is 3.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint

        ' PrintPage draws from these margins, so setting them to zero starts the text at the
        ' page's top-left corner.
        PrintDocument1.DefaultPageSettings.Margins.Top = 0 '20180703
        PrintDocument1.DefaultPageSettings.Margins.Left = 0 '20180703

        If PrintDocument1.PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
            If print1.papernotype = 0 Then
                print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 1
            End If
            If print1.papernotype = 1 Then
                ' Int(n / 2) * 2 equals n only for even n. For the other paper types the offset
                ' depends on whether FromPage is even, because PrintPage advances these types two
                ' pages at a time.
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage
                Else
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            If print1.papernotype = 2 Then
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 2
                Else
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            If PrintDocument1.PrinterSettings.ToPage < print1.pagemax Then
                print1.pagemax = PrintDocument1.PrinterSettings.ToPage
            End If
            ' pageno is kept below pagemax so that at least one page is drawn.
            If print1.pageno > print1.pagemax - 1 Then
                print1.pageno = print1.pagemax - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws print1.linemax buffered lines for the current page from print1.prline, one font height
    ''' apart and starting one line below the top margin. It asks for another page until pageno
    ''' reaches pagemax.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim colum1 As Single
        Dim colum2 As Single
        Dim lineno As Integer
        Dim lineY As Single = 0
        Dim prstring As String
        Dim prfont As Font = New Font("細明體", 9)
        Dim prfontbold As Font = New Font("細明體", 9, FontStyle.Underline)
        Dim prformat As StringFormat = New StringFormat
        Dim prfont1 As Font
        prfont1 = prfont   '20180314 'print small letter
        colum1 = e.MarginBounds.Left
        colum2 = e.MarginBounds.Top
        ' The margin bounds read above are replaced by the page settings' margins, which
        ' BeginPrint sets to zero.
        colum1 = PrintDocument1.DefaultPageSettings.Margins.Left '20180126
        colum2 = PrintDocument1.DefaultPageSettings.Margins.Top '20180126

        'Print each line of the file.                  
        If print1.papernotype = 0 Then
            print1.pageno = print1.pageno + 1
        Else
            print1.pageno = print1.pageno + 2
        End If
        For lineno = 1 To print1.linemax
            ' Page p draws prline entries (p − 1) × linemax + 1 through p × linemax. With linemax
            ' 999, page 1 draws entries 1 to 999.
            prstring = print1.prline(lineno + (print1.pageno - 1) * print1.linemax)
            lineY = colum2 + lineno * prfont1.GetHeight(e.Graphics)
            e.Graphics.DrawString(prstring, prfont1, System.Drawing.Brushes.Black, colum1, lineY, prformat)
        Next lineno
        ' The fonts and format are created on each call, so they are disposed on each call.
        prformat.Dispose()
        prfont.Dispose()
        prfontbold.Dispose()
        ' For non-zero paper types a page is also the last when pageno + 1 reaches pagemax, since
        ' these types step two pages at a time.
        If print1.papernotype = 0 Then
            If print1.pageno >= print1.pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        Else
            If print1.pageno >= print1.pagemax Or print1.pageno + 1 >= print1.pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each time the preview window gains focus it is moved back to 50, 50.
    ''' </summary>
    Private Sub PrintPreviewDialog1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.GotFocus

        PrintPreviewDialog1.Location = New Point(50, 50)

    End Sub
    ''' <summary>
    ''' The print document and dialog are disposed and replaced with new instances, then the form
    ''' closes. The marker file is deleted after ShowDialog returns in postprocess.
    ''' </summary>
    Private Sub PrintPreviewDialog1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Closed
        PrintDocument1.Dispose()
        PrintPreviewDialog1.Dispose()
        PrintDocument1 = New System.Drawing.Printing.PrintDocument
        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.Close()
    End Sub

    ''' <summary>
    ''' The shared routines below act on texti, which each per-box event handler sets before calling
    ''' them.
    ''' </summary>
    Private Sub TextBox_DoubleClick()
    End Sub

    Private Sub TextBox_GotFocus()

        status.Text = ""


    End Sub
    ''' <summary>
    ''' Passes the key name from KeyCode.ToString to keypress1s.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        Call keypress1s(keypress2)
    End Sub
    ''' <summary>
    ''' Enter sets textleave. The key code is passed ByRef, and a value of 0 on return makes the
    ''' per-box handlers mark the key as handled.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)

        If (keyascii = System.Windows.Forms.Keys.Return) Then
            textleave = True
        End If

    End Sub
    ''' <summary>
    ''' Starts with no error and sets textleave, so leaving a box runs the TextChanged work. texterr
    ''' stays False here, so Validating does not cancel.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)

        Dim values As String
        Dim error1 As Boolean
        texterr = False
        textleave = True '20180314 test

        Select Case texti
            Case 0

        End Select


    End Sub
    ''' <summary>
    ''' Runs the TextChanged routine only when Enter or validation has set textleave.
    ''' </summary>
    Private Sub TextBox_LostFocus()
        If textleave = True Then
            TextBox_TextChanged()
        End If

    End Sub
    ''' <summary>
    ''' Clearing textleave first makes the per-box work run once per Enter or leave rather than on
    ''' every keystroke.
    ''' </summary>
    Private Sub TextBox_TextChanged()
        If textleave = True Then
            textleave = False

            Select Case texti
                Case 0

            End Select
        End If
    End Sub
    ''' <summary>
    ''' The TextBox0 handlers set texti to 0 and call the shared routines. The TextBox1 handlers
    ''' below do the same with 1.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        texti = 0
        TextBox_DoubleClick()
        Exit Sub
    End Sub
    Private Sub TextBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        TextBox_GotFocus()
        Exit Sub
    End Sub
    Private Sub TextBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        Dim keypress2 As String
        texti = 0
        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
        Exit Sub
    End Sub
    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        Dim keyascii As Short
        texti = 0
        ' The typed character is converted to its character code for the shared KeyPress routine.
        keyascii = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
        Exit Sub
    End Sub
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        Call TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            ' Selecting the whole text lets the user type a replacement at once after a failed
            ' check.
            textboxes(texti).Select(0, textboxes(texti).Text.Length)
        End If
        Exit Sub
    End Sub
    Private Sub TextBox0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        TextBox_LostFocus()
        Exit Sub
    End Sub
    Private Sub TextBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        Call TextBox_TextChanged()
        Exit Sub
    End Sub


    ''' <summary>
    ''' Same pattern as TextBox0, with texti 1 so the shared routines and the textboxes array
    ''' address the summary box.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        texti = 1
        TextBox_DoubleClick()
        Exit Sub
    End Sub
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        texti = 1
        Call TextBox_GotFocus()
        Exit Sub
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Dim keypress2 As String
        texti = 1
        keypress2 = e.KeyCode.ToString
        Call TextBox_KeyDown(keypress2)
        Exit Sub
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short
        texti = 1
        keyascii = CShort(Asc(e.KeyChar))
        Call TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
        Exit Sub
    End Sub
    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        texti = 1
        Call TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textboxes(texti).Select(0, textboxes(texti).Text.Length)
        End If
        Exit Sub
    End Sub
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        texti = 1
        TextBox_LostFocus()
        Exit Sub
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        texti = 1
        Call TextBox_TextChanged()
        Exit Sub
    End Sub

End Class
