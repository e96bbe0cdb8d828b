' Collects range filters for product code, brand, date and category, queries matching inv_his rows
' for the current shop and passes them to Rpt_MainRtn. It then sends the report to a print
' preview, a printer, a text file or an Excel workbook. Load runs form_init, which calls db_init
' to fill the textbox and ComboBox arrays, so those arrays must not be used before it. Printing
' shares pageno, pagemax, linemax, prline and papernotype with the rest of the program. BeginPrint
' moves pageno to the requested start page, and each PrintPage call advances pageno and draws one
' page of prline.
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports PointOfSale.Init1

Partial Public Class DateRangeFilterForm
    Inherits System.Windows.Forms.Form

    Private Sub or501_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Me.Cursor = Cursors.Default

        ' Each lookup table is cleared before it is refilled, so reopening the form does not keep
        ' old rows; selmaxrow holds the last row index, which is -1 when the query returns
        ' nothing.
        seldt1.Clear()
        selsqlstr1 = "SELECT * FROM product order by prd_code "
        opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
        selmaxrow1 = seldt1.Rows.Count - 1

        seldt2.Clear()
        selsqlstr2 = "SELECT * FROM brand order by brand_code "
        opensqldbase(selsqlstr2, seldt2, seldbopenrst2)
        selmaxrow2 = seldt2.Rows.Count - 1

        seldt3.Clear()
        selsqlstr3 = "SELECT * FROM category order by category_code "
        opensqldbase(selsqlstr3, seldt3, seldbopenrst3)
        selmaxrow3 = seldt3.Rows.Count - 1


        status.Text = ""

        ' form_init must run before the focus code at the end of this handler, because it fills
        ' the textbox array through db_init.
        form_init()

        ' The default choices are the preview output and papernotype 0, the one-page-at-a-time
        ' layout.
        RadioBut_print1.Checked = True
        RadioBut_print2.Checked = False
        RadioBut_print3.Checked = False
        RadioBut_print4.Checked = False

        RadioBut_print11.Checked = False
        RadioBut_print12.Checked = False
        RadioBut_print13.Checked = True

        Dim i, unh As Integer
        Dim myprts(PrinterSettings.InstalledPrinters.Count) As String

        ' OK stays disabled unless a valid default printer exists and a printer named "Pos
        ' Preview" is installed, because the preview path assigns that printer name to
        ' PrintDocument1.
        If Not (PrintDocument1.PrinterSettings.IsValid) Then
            MsgBox("沒有設定印表機")
            ok_butt.Enabled = False
        End If

        Dim found As Boolean
        found = False

        For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
            myprts(i) = PrinterSettings.InstalledPrinters(i)
            If myprts(i) = "Pos Preview" Then
                found = True
            End If
        Next

        If Not found Then
            MsgBox("沒有設定 'Pos Preview' 印表機")
            ok_butt.Enabled = False
        End If

        ' Selecting the existing text (the "*" wildcard set in form_init) lets the user type over
        ' it straight away.
        textbox(0).Focus()
        If (textbox(0).Text.Length > 0) Then
            textbox(0).Select(0, textbox(0).Text.Length)
        End If

    End Sub

    Private Sub or501_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' When mainmenu is 2, closing this form reopens mainfrm2.
        If mainmenu = 2 Then
            Dim newfrm As New mainfrm2
            newfrm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Maps the designer controls into the indexed arrays used elsewhere, so later code can address
    ''' fields by position; ComboBox slots 4 and 5 are not assigned here.
    ''' </summary>
    Private Sub db_init()

        textbox(0) = TextBox0
        textbox(1) = TextBox1
        textbox(2) = TextBox2
        textbox(3) = TextBox3
        textbox(4) = TextBox4
        textbox(5) = TextBox5
        textbox(6) = TextBox6
        textbox(7) = TextBox7

        ComboBox(0) = ComboBox0
        ComboBox(1) = ComboBox1
        ComboBox(2) = ComboBox2
        ComboBox(3) = ComboBox3
        ComboBox(6) = ComboBox6
        ComboBox(7) = ComboBox7

    End Sub

    Private Sub form_init()

        ' printpgmname is captured before the caption is rewritten, so the preview title and
        ' export file names use the plain form title rather than the company, database and shop
        ' text added on the next line.
        printpgmname = Me.Text

        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text & "  - " & shoptext

        Me.Location = New Point(20, 20)
        Me.WindowState = FormWindowState.Maximized

        ' The status bar and buttons are placed relative to the form height, and the print groups
        ' relative to the form width; SizeChanged repeats these same offsets.
        status.Top = Me.Height - 60
        status.Left = 0
        status.Width = Me.Width

        ok_butt.Top = Me.Height - 120
        ok_butt.Left = 110

        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 350

        Labelfma.Top = 20
        Labelfmb.Top = 20

        Group_print1.Top = 50
        Group_print1.Left = Me.Width - 230

        Printer_butt.Top = 200
        Printer_butt.Left = Me.Width - 230

        Label_print1.Top = 250
        Label_print1.Left = Me.Width - 230

        Group_print2.Top = 270
        Group_print2.Left = Me.Width - 230

        db_init()

        Label0.Text = "產品編號  : "
        Label1.Text = ""

        Label2.Text = "品牌編號  : "
        Label3.Text = ""

        Label4.Text = "日期      : "
        Label5.Text = ""

        Label6.Text = "種類編號  : "
        Label7.Text = ""

        ' Azure marks the code, brand and category fields; the date boxes, textbox(4) and
        ' textbox(5), keep their default color.
        textbox(0).BackColor = Color.Azure
        textbox(1).BackColor = Color.Azure
        textbox(2).BackColor = Color.Azure
        textbox(3).BackColor = Color.Azure
        textbox(6).BackColor = Color.Azure
        textbox(7).BackColor = Color.Azure

        ComboBox(0).BackColor = Color.Azure
        ComboBox(1).BackColor = Color.Azure
        ComboBox(2).BackColor = Color.Azure
        ComboBox(3).BackColor = Color.Azure
        ComboBox(6).BackColor = Color.Azure
        ComboBox(7).BackColor = Color.Azure

        ' A "*" in a start field means "no filter" for that field; ok_butt_Click skips the
        ' matching WHERE clause.
        textbox(0).Text = "*"
        textbox(2).Text = "*"
        textbox(4).Text = "*"
        textbox(6).Text = "*"
    End Sub

    ''' <summary>
    ''' Repeats the layout from form_init, so the controls stay pinned to the bottom and right edges
    ''' after the window is resized or maximized.
    ''' </summary>
    Private Sub or501_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        status.Top = Me.Height - 60
        status.Left = 0
        status.Width = Me.Width

        ok_butt.Top = Me.Height - 120
        ok_butt.Left = 110

        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 350

        Labelfma.Top = 20
        Labelfmb.Top = 20

        Group_print1.Top = 50
        Group_print1.Left = Me.Width - 230

        Printer_butt.Top = 200
        Printer_butt.Left = Me.Width - 230

        Label_print1.Top = 250
        Label_print1.Left = Me.Width - 230

        Group_print2.Top = 270
        Group_print2.Left = Me.Width - 230

    End Sub

    Private Sub ok_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ok_butt.Click
        Dim st_prd_code, ed_prd_code As String
        Dim st_prd_brand, ed_prd_brand As String
        Dim st_date, ed_date As Date
        Dim st_prd_category, ed_prd_category As String

        Dim recheck As Integer

        recheck = 0

        Delimiter1 = Space(1)

        ' Excel output is chosen by RadioBut_print4; toexcel also tells exit1 whether an Excel
        ' instance has to be shut down.
        toexcel = False
        If RadioBut_print4.Checked = True Then
            toexcel = True
        End If

        If toexcel = True Then
            xlObj = CreateObject("Excel.Application")
            ' The per-form workbook is named from Me.Name plus printpgmname. If it is missing, it
            ' is copied from blank.xls and the code waits 20 seconds before checking again that
            ' the copy exists.
            If Dir(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls")) = "" Then
                If Dir(Trim(dbPath1 & "txt\blank.xls")) = "" Then
                    MsgBox(Trim(dbPath1 & "txt\blank.xls") & "  檔案不存在, Install not complete ?!")
                    GoTo exit1
                End If
                Me.Cursor = Cursors.WaitCursor
                Dim objNewFile
                objNewFile = CreateObject("Scripting.FileSystemObject")
                objNewFile.CopyFile(dbPath1 & "txt\blank.xls", dbPath1 & "txt\" & Me.Name & printpgmname & ".xls", False)
                Sleep(20000)
            End If
            If Dir(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls")) = "" Then
                MsgBox(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls") & "  檔案不存在")
                GoTo exit1
            End If

            xlObj.workbooks.Open(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls"))
            ' The first sheet is cleared, so each export starts with an empty sheet rather than
            ' adding to the previous run.
            xlObj.workbooks(1).worksheets(1).cells.clear()

        End If

        ' Errors raised before this point, including the workbook setup above, are not routed to
        ' errhandle.
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo errhandle
        End If

        ' An empty start field aborts the run quietly; the user has to enter a value or "*".
        If textbox(0).Text = "" Then
            GoTo exit1
        End If
        If textbox(2).Text = "" Then
            GoTo exit1
        End If
        If textbox(4).Text = "" Then
            GoTo exit1
        End If
        If textbox(6).Text = "" Then
            GoTo exit1
        End If

     
        ' When an end field is left blank, the range collapses to the start value. For example, a
        ' start of A100 with a blank end matches only prd_code A100.
        st_prd_code = Trim(textbox(0).Text)
        ed_prd_code = Trim(textbox(1).Text)
        If ed_prd_code = "" Then
            ed_prd_code = st_prd_code
        End If

        st_prd_brand = Trim(textbox(2).Text)
        ed_prd_brand = Trim(textbox(3).Text)
        If ed_prd_brand = "" Then
            ed_prd_brand = st_prd_brand
        End If

        ' Dates are validated only when the start is not "*". A bad start date, or an end date
        ' that is filled in but invalid, stops the run with a message. A blank end date gives a
        ' single-day range.
        If textbox(4).Text <> "*" Then
            If Not IsDate(textbox(4).Text) OrElse (textbox(5).Text <> "" AndAlso Not IsDate(textbox(5).Text)) Then
                MsgBox("日期錯誤, 請再輸入 !!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                GoTo exit1
            End If
            st_date = CDate(textbox(4).Text)
            If textbox(5).Text = "" Then
                ed_date = st_date
            Else
                ed_date = CDate(textbox(5).Text)
            End If
        End If

        st_prd_category = Trim(textbox(6).Text)
        ed_prd_category = Trim(textbox(7).Text)
        If ed_prd_category = "" Then
            ed_prd_category = st_prd_category
        End If

        ' The paper option maps to papernotype: RadioBut_print11 gives 1, RadioBut_print12 gives
        ' 2, and RadioBut_print13 gives 0. PrintPage and BeginPrint use 0 to step one page at a
        ' time and 1 or 2 to step two pages.
        papernotype = 0
        If Me.RadioBut_print11.Checked = True Then
            papernotype = 1
        End If
        If Me.RadioBut_print12.Checked = True Then
            papernotype = 2
        End If
        If Me.RadioBut_print13.Checked = True Then
            papernotype = 0
        End If


        Me.Cursor = Cursors.WaitCursor

        _dataTable.Clear()
        sqlstr1 = ""

        ' Each active filter adds " and field >= start and field <= end", so ranges include both
        ' ends and compare by string for codes. Text values are escaped with
        ' MySqlHelper.EscapeString.
        If st_prd_code <> "*" Then
            sqlstr1 = sqlstr1 + " and "
            sqlstr1 = sqlstr1 & " prd_code >= '" & MySqlHelper.EscapeString(st_prd_code) & "' and prd_code <= '" & MySqlHelper.EscapeString(ed_prd_code) & "' "
        End If

        If st_prd_brand <> "*" Then
            sqlstr1 = sqlstr1 + " and "
            sqlstr1 = sqlstr1 & " prd_brand >= '" & MySqlHelper.EscapeString(st_prd_brand) & "' and prd_brand <= '" & MySqlHelper.EscapeString(ed_prd_brand) & "' "
        End If

        If textbox(4).Text <> "*" Then
            sqlstr1 = sqlstr1 + " and "
            sqlstr1 = sqlstr1 & " inv_date >= '" & date1.FormatSqlDate(st_date) & "' and inv_date <= '" & date1.FormatSqlDate(ed_date) & "' "
        End If


        If st_prd_category <> "*" Then
            sqlstr1 = sqlstr1 + " and "
            sqlstr1 = sqlstr1 & " prd_category >= '" & MySqlHelper.EscapeString(st_prd_category) & "' and prd_category <= '" & MySqlHelper.EscapeString(ed_prd_category) & "' "
        End If

        ' The base condition is added in front of the optional filters: the current shop, rows
        ' dated before todate1, and the fixed transaction type. Because every optional piece
        ' starts with " and ", it joins cleanly after this WHERE.
        sqlstr1 = " where shop = '" & shopno & "' and inv_date < '" & date1.FormatSqlDate(todate1) & "' and trn_type = '600201' " & sqlstr1
        sqlstr1 = "SELECT * FROM inv_his " & sqlstr1 & " order by inv_date, shop, inv_no, row_seq "


        opensqldbase(sqlstr1, _dataTable, dbopenrst1)

        ' A dbopenrst1 of zero is treated as "no records" and returns to the filter screen.
        If dbopenrst1 = 0 Then
            MsgBox("沒有資料記錄, 請再選擇 !!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            GoTo exit1
        End If

        maxrow1 = _dataTable.Rows.Count - 1

        ' RecMax_i receives the last row index for Rpt_MainRtn, which builds the report from
        ' _dataTable before any output path runs.
        RecMax_i = maxrow1

        Rpt_MainRtn()

        ' Preview mode shows the document on the "Pos Preview" printer at 100% zoom. The form
        ' stays open, and the dialog's Closed handler prepares new print objects for the next run.
        If RadioBut_print1.Checked = True Then
            startprintinit()
            PrintPreviewDialog1.Document = PrintDocument1
            PrintDocument1.PrinterSettings.PrinterName = "Pos Preview"
            PrintPreviewDialog1.Text = "預覽 - " & printpgmname
            PrintPreviewDialog1.WindowState = FormWindowState.Maximized
            PrintPreviewDialog1.ShowInTaskbar = True
            PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
            PrintPreviewDialog1.ShowDialog()
        End If
        ' Direct printing disables OK to stop a second submit, prints, and closes the form.
        If RadioBut_print2.Checked = True Then
            ok_butt.Enabled = False
            startprintinit()
            PrintDocument1.DocumentName = printpgmname
            PrintDocument1.Print()
            PrintDocument1.Dispose()
            Me.Close()
        End If
        ' The text and Excel exports both close the form. The Excel branch saves and quits Excel
        ' first and then runs End, which terminates the whole application.
        If RadioBut_print3.Checked = True Then
            writeprtxt(Trim(Me.Name & printpgmname & ".txt"))
            Me.Close()
        ElseIf toexcel = True Then
            xlObj.workbooks(1).save()
            xlObj.workbooks(1).close()
            xlObj.quit()
            xlObj = Nothing
            Me.Close()
            End
        End If

exit1:
        Me.Cursor = Cursors.Default
        ' Every early exit comes here. QuitExcel releases the Excel instance opened above whenever
        ' Excel output was chosen.
        If toexcel = True Then QuitExcel(xlObj)

        Exit Sub

' The first error in a run is retried silently once, after a 200 ms pause, by Resume. After that,
' runtime errors 75 (path/file access) and 52 (bad file name or number) are logged and shown, the
' counter is reset, and the statement is retried again. Any other error is logged and skipped with
' Resume Next.
errhandle:
        Beep()
        recheck = recheck + 1
        Sleep(200)
        If recheck <= 1 Then
            Resume
        End If
        If Err.Number = 75 Or Err.Number = 52 Then
            recheck = 0
            writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
            MsgBox(CStr(Err.Number) & " " & ErrorToString(Err.Number) & "檔案更新中,請稍候!!!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            Resume
        End If
        writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        Resume Next

    End Sub

    Private Sub exit_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs once per print job. It sets the margins that PrintPage reads and, for a page range,
    ''' moves pageno so that the first PrintPage increment lands on the requested page.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint

        PrintDocument1.DefaultPageSettings.Margins.Top = 5
        PrintDocument1.DefaultPageSettings.Margins.Left = 60

        ' For example, with pageno starting at 0 and FromPage 3 under papernotype 0, pageno
        ' becomes 2 and the first page drawn is 3. Under papernotype 1, FromPage 4 (even) gives
        ' pageno 4 and the first drawn value 6, while FromPage 3 gives 2. Under papernotype 2,
        ' FromPage 4 gives 2.
        If PrintDocument1.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages Then
            If papernotype = 0 Then
                pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
            End If
            If papernotype = 1 Then
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage
                Else
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            If papernotype = 2 Then
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 2
                Else
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            ' ToPage can only lower pagemax. pageno is then capped at pagemax - 1, so at least one
            ' page is still produced after the increment.
            If PrintDocument1.PrinterSettings.ToPage < pagemax Then
                pagemax = PrintDocument1.PrinterSettings.ToPage
            End If
            If pageno > pagemax - 1 Then
                pageno = pagemax - 1
            End If
        End If

    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Dim printFont As New System.Drawing.Font("細明體", 10)
        Dim pntFont2 As New System.Drawing.Font("細明體", 10, FontStyle.Underline)
        Dim pntFont As System.Drawing.Font
        Dim printLine As String
        Dim lined As Single = 0
        Dim xPos, yPos As Single
        Dim i As Integer

        pntFont = printFont
        ' The MarginBounds values are replaced by the DefaultPageSettings margins set in
        ' BeginPrint, giving a left offset of 60 and a top offset of 5.
        xPos = e.MarginBounds.Left
        yPos = e.MarginBounds.Top
        xPos = PrintDocument1.DefaultPageSettings.Margins.Left
        yPos = PrintDocument1.DefaultPageSettings.Margins.Top


        ' pageno is advanced before drawing, by 1 for papernotype 0 and by 2 otherwise, and the
        ' new value selects the block of prline to print.
        If papernotype = 0 Then
            pageno = pageno + 1
        Else
            pageno = pageno + 2
        End If

        For i = 1 To linemax
            printLine = prline(i + ((pageno - 1) * linemax))
            'Print the Line

            lined = yPos + (i * pntFont.GetHeight(e.Graphics))
            e.Graphics.DrawString(printLine, pntFont, System.Drawing.Brushes.Black, xPos, lined, New StringFormat)
        Next

        If papernotype = 0 Then
            If pageno >= pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        Else
            ' Two-page layouts stop when either pageno or the next page reaches pagemax. For
            ' example, with pagemax 5 and pageno 4, e.HasMorePages is False.
            If pageno >= pagemax Or pageno + 1 >= pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        End If

        ' Both fonts are created on every page call and disposed at its end.
        printFont.Dispose()
        pntFont2.Dispose()

    End Sub

    Private Sub PrintPreviewDialog1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.GotFocus
        ' OK stays disabled while the preview is up; the Closed handler turns it back on.
        ok_butt.Enabled = False

        PrintPreviewDialog1.Location = New Point(50, 50)
    End Sub

    ''' <summary>
    ''' After a preview, the document and dialog are disposed and replaced. Because these are
    ''' WithEvents fields, the new instances still raise the BeginPrint, PrintPage, GotFocus and
    ''' Closed events handled here.
    ''' </summary>
    Private Sub PrintPreviewDialog1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Closed
        ok_butt.Enabled = True
        PrintDocument1.Dispose()
        PrintPreviewDialog1.Dispose()
        PrintDocument1 = New System.Drawing.Printing.PrintDocument
        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
    End Sub
    ''' <summary>
    ''' Each option button passes its key's character code to Init1.entertotab, the same as the
    ''' other option buttons' KeyPress handlers.
    ''' </summary>
    Private Sub RadioBut_print1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print1.KeyPress
        Dim nAsciiCode As Int16 = Asc(e.KeyChar)
        Call Init1.entertotab(nAsciiCode)
    End Sub

    Private Sub RadioBut_print2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print2.KeyPress
        Dim nAsciiCode As Int16 = Asc(e.KeyChar)
        Call Init1.entertotab(nAsciiCode)
    End Sub

    Private Sub RadioBut_print3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print3.KeyPress
        Dim nAsciiCode As Int16 = Asc(e.KeyChar)
        Call Init1.entertotab(nAsciiCode)
    End Sub

    Private Sub RadioBut_print4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print4.KeyPress
        Dim nAsciiCode As Int16 = Asc(e.KeyChar)
        Call Init1.entertotab(nAsciiCode)
    End Sub

    Private Sub RadioBut_print11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print11.KeyPress
        Dim nAsciiCode As Int16 = Asc(e.KeyChar)
        Call Init1.entertotab(nAsciiCode)
    End Sub

    Private Sub RadioBut_print12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print12.KeyPress
        Dim nAsciiCode As Int16 = Asc(e.KeyChar)
        Call Init1.entertotab(nAsciiCode)
    End Sub

    Private Sub RadioBut_print13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print13.KeyPress
        Dim nAsciiCode As Int16 = Asc(e.KeyChar)
        Call Init1.entertotab(nAsciiCode)
    End Sub

    ''' <summary>
    ''' Opens the printer dialog on PrintDocument1's settings with page ranges allowed, so a chosen
    ''' FromPage and ToPage reach BeginPrint. PrintRange is reset to AllPages first, so an earlier
    ''' range choice is not reused without the dialog.
    ''' </summary>
    Private Sub Printer_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Printer_butt.Click

        PrintDialog1.Document = PrintDocument1

        PrintDialog1.PrinterSettings.PrinterName = PrintDocument1.PrinterSettings.PrinterName
        PrintDialog1.AllowPrintToFile = False
        PrintDialog1.AllowSomePages = True
        PrintDialog1.AllowSelection = False

        PrintDocument1.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.AllPages

        ' A page field left at 0 is set to 1, so the range boxes start at the first page.
        If PrintDialog1.PrinterSettings.FromPage = 0 Then
            PrintDialog1.PrinterSettings.FromPage = 1
        End If
        If PrintDialog1.PrinterSettings.ToPage = 0 Then
            PrintDialog1.PrinterSettings.ToPage = 1
        End If

        PrintDialog1.ShowDialog()

    End Sub

End Class
