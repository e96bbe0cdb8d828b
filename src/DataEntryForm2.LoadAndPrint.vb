Imports VB = Microsoft.VisualBasic
Imports MySql.Data.MySqlClient

''' <summary>
''' The screen part of the daily sales summary: the same filters and outputs as ComboBoxForm.
''' </summary>
Partial Public Class DataEntryForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the form on open. It loads the product, brand and category tables into the three
    ''' lookup tables in code order, then sets the defaults and checks the printers. OK is disabled
    ''' when the default printer is not valid or no queue is named exactly "Pos Preview", because
    ''' the preview path selects that queue by name.
    ''' </summary>
    Private Sub DataEntryForm2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim install_pos_preview As Boolean = False

        Me.Cursor = Cursors.Default
        seldt1.Clear()
        selsqlstr1 = "SELECT * FROM product order by prd_code "
        Call opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
        ' Count - 1 is the last row index, so an empty table gives -1 and any loop from 0 to it
        ' runs zero times.
        selmaxrow1 = seldt1.Rows.Count - 1
        seldt2.Clear()
        selsqlstr2 = "SELECT * FROM brand order by brand_code "
        Call opensqldbase(selsqlstr2, seldt2, seldbopenrst2)
        selmaxrow2 = seldt2.Rows.Count - 1
        seldt3.Clear()
        selsqlstr3 = "SELECT * FROM category order by category_code "
        Call opensqldbase(selsqlstr3, seldt3, seldbopenrst3)
        selmaxrow3 = seldt3.Rows.Count - 1

        status.Text = ""
        ' Must come before the textbox array is used below, because form_init calls db_init, which
        ' fills the array.
        Call form_init()

        ' With option 13 checked rather than 11 or 12, ok_butt_Click leaves papernotype at 0, so
        ' the print handlers advance one page at a time.
        RadioBut_print1.Checked = True
        RadioBut_print13.Checked = True

        If PrintDocument1.PrinterSettings.IsValid = False Then
            MsgBox("沒有設定印表機")
            ok_butt.Enabled = False
        End If
        ' Scans every installed queue name for "Pos Preview"; one match is enough.
        For i = 0 To Printing.PrinterSettings.InstalledPrinters.Count - 1
            If Printing.PrinterSettings.InstalledPrinters.Item(i) = "Pos Preview" Then
                install_pos_preview = True
            End If
        Next
        If install_pos_preview = False Then
            MsgBox("沒有設定 'Pos Preview' 印表機")
            ok_butt.Enabled = False
        End If

        textbox(0).Focus()
        If textbox(0).Text.Length > 0 Then
            textbox(0).Select(0, textbox(0).Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Only a mainmenu value of 2 opens a new main menu form when this form closes; any other value
    ''' opens nothing.
    ''' </summary>
    Private Sub DataEntryForm2_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If mainmenu = 2 Then
            Dim mainMenuForm As New mainfrm2
            mainMenuForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Maps the designer controls into arrays, so shared routines can reach a field by its number.
    ''' Lists exist only for 0 to 3, 6 and 7, so ComboBox(4) and ComboBox(5) are never assigned
    ''' here.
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
        ' The bare caption names the text file, the workbook and the preview.
        printpgmname = Me.Text
        ' form_init must run only once per form. A second call would take the decorated caption as
        ' printpgmname and decorate it again.
        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text & "  - " & shoptext
        Me.Location = New System.Drawing.Point(20, 20)
        Me.WindowState = FormWindowState.Maximized
        ' Lays the controls out for the maximized size now; the same handler runs again on each
        ' later resize.
        DataEntryForm2_SizeChanged(Me, EventArgs.Empty)

        db_init()

        Label0.Text = "產品編號  : "
        Label1.Text = ""
        Label2.Text = "品牌編號  : "
        Label3.Text = ""
        Label4.Text = "日期      : "
        Label5.Text = ""
        Label6.Text = "種類編號  : "
        Label7.Text = ""

        ' Skips 4 and 5 because ComboBox has no entries there, and indexing them would fail.
        For Each i As Integer In New Integer() {0, 1, 2, 3, 6, 7}
            textbox(i).BackColor = System.Drawing.Color.Azure
            ComboBox(i).BackColor = System.Drawing.Color.Azure
        Next

        ' A start value of "*" means no filter on that field, and ok_butt_Click skips its
        ' condition. End boxes start empty and later default to the start value.
        textbox(0).Text = "*"
        textbox(2).Text = "*"
        textbox(4).Text = "*"
        textbox(6).Text = "*"
    End Sub

    Private Sub DataEntryForm2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Me.status.Top = Me.Height - 60
        Me.status.Left = 0
        Me.status.Width = Me.Width
        ok_butt.Top = Me.Height - 120
        ok_butt.Left = 110
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 350
        Me.Labelfma.Top = 20
        Me.Labelfmb.Top = 20
        Me.Group_print1.Top = 50
        Me.Group_print1.Left = Me.Width - 230
        Me.Printer_butt.Top = 200
        Me.Printer_butt.Left = Me.Width - 230
        Me.Label_print1.Top = 250
        Me.Label_print1.Left = Me.Width - 230
        Me.Group_print2.Top = 270
        Me.Group_print2.Left = Me.Width - 230
    End Sub

    ''' <summary>
    ''' Runs the report: it may open the workbook, checks the filters, builds the query on inv_his
    ''' into _reportTable, calls Rpt_MainRtn, then acts on the chosen output button.
    ''' </summary>
    Private Sub ok_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ok_butt.Click
        Dim bkprd_code, aprd_code, bkbrand, abrand, bkcategory, akcategory As String
        Dim bkinvdate, akinvdate As Date
        Dim fso As Object
        Dim errcnt1 As Integer = 0

        Delimiter1 = Space(1)
        toexcel = RadioBut_print4.Checked

        If toexcel = True Then
            xlObj = VB.CreateObject("Excel.Application")
            ' When the report's own workbook is missing, it is copied from blank.xls without
            ' overwrite, and Sleep(20000) is called before the existence check below.
            If Dir(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls")) = "" Then
                If Dir(Trim(dbPath1 & "txt\blank.xls")) = "" Then
                    MsgBox(Trim(dbPath1 & "txt\blank.xls") & "  檔案不存在, Install not complete ?!")
                    GoTo exitsub1
                End If
                Me.Cursor = Cursors.WaitCursor
                fso = VB.CreateObject("Scripting.FileSystemObject")
                fso.CopyFile(dbPath1 & "txt\blank.xls", dbPath1 & "txt\" & Me.Name & printpgmname & ".xls", False)
                Sleep(20000)
            End If
            ' Checked again after any copy; a still-missing workbook stops the run at exitsub1.
            If Dir(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls")) = "" Then
                MsgBox(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls") & "  檔案不存在")
                GoTo exitsub1
            End If
            xlObj.workbooks.Open(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls"))
            xlObj.workbooks(1).worksheets(1).cells.clear()
        End If

        ' Trapping starts only here, so failures in the workbook setup above do not go through
        ' errprocess.
        If debugon = True Then
            On Error GoTo 0
        Else
            On Error GoTo errprocess
        End If

        ' Any empty start box ends the run silently; "*" is the way to ask for all values.
        If textbox(0).Text = "" Or textbox(2).Text = "" Or textbox(4).Text = "" Or textbox(6).Text = "" Then
            GoTo exitsub1
        End If
        bkprd_code = Trim(textbox(0).Text)
        aprd_code = Trim(textbox(1).Text)
        ' An empty end value makes a single-value range. For example, start "A1" with an empty end
        ' gives prd_code >= 'A1' and prd_code <= 'A1'.
        If aprd_code = "" Then aprd_code = bkprd_code
        bkbrand = Trim(textbox(2).Text)
        abrand = Trim(textbox(3).Text)
        If abrand = "" Then abrand = bkbrand
        ' Dates are parsed only when the start is not "*". Otherwise bkinvdate and akinvdate keep
        ' their defaults and are never used, because the date condition is added under the same
        ' test.
        If textbox(4).Text <> "*" Then
            If Not IsDate(textbox(4).Text) OrElse (textbox(5).Text <> "" AndAlso Not IsDate(textbox(5).Text)) Then
                MsgBox("日期錯誤, 請再輸入 !!", MsgBoxStyle.Exclamation)
                GoTo exitsub1
            End If
            bkinvdate = CDate(textbox(4).Text)
            If textbox(5).Text = "" Then
                akinvdate = bkinvdate
            Else
                akinvdate = CDate(textbox(5).Text)
            End If
        End If
        bkcategory = Trim(textbox(6).Text)
        akcategory = Trim(textbox(7).Text)
        If akcategory = "" Then akcategory = bkcategory

        ' 0 is the default, and buttons 11 and 12 give 1 and 2. BeginPrint and PrintPage step by
        ' one page for 0 and by two for the others.
        papernotype = 0
        If RadioBut_print11.Checked = True Then papernotype = 1
        If RadioBut_print12.Checked = True Then papernotype = 2

        Me.Cursor = Cursors.WaitCursor
        _reportTable.Clear()
        sqlstr1 = ""
        ' Each filter adds a closed range. For example, start "A" and end "C" adds " and prd_code
        ' >= 'A' and prd_code <= 'C' ". Every piece starts with "and", so it can follow the fixed
        ' where clause.
        If bkprd_code <> "*" Then
            sqlstr1 = sqlstr1 & " and prd_code >= '" & MySqlHelper.EscapeString(bkprd_code) & "' and prd_code <= '" & MySqlHelper.EscapeString(aprd_code) & "' "
        End If
        If bkbrand <> "*" Then
            sqlstr1 = sqlstr1 & " and prd_brand >= '" & MySqlHelper.EscapeString(bkbrand) & "' and prd_brand <= '" & MySqlHelper.EscapeString(abrand) & "' "
        End If
        If textbox(4).Text <> "*" Then
            sqlstr1 = sqlstr1 & " and inv_date >= '" & FormatSqlDate(bkinvdate) & "' and inv_date <= '" & FormatSqlDate(akinvdate) & "' "
        End If
        If bkcategory <> "*" Then
            sqlstr1 = sqlstr1 & " and prd_category >= '" & MySqlHelper.EscapeString(bkcategory) & "' and prd_category <= '" & MySqlHelper.EscapeString(akcategory) & "' "
        End If
        ' The fixed conditions come first: this shop, inv_date before todate1 and trn_type
        ' '600201'. The user's ranges are appended after them.
        sqlstr1 = " where shop = '" & shopno & "' and inv_date < '" & FormatSqlDate(todate1) & "' and trn_type = '600201' " & sqlstr1
        sqlstr1 = "SELECT * FROM inv_his " & sqlstr1 & " order by inv_date, shop, inv_no, row_seq "
        Call opensqldbase(sqlstr1, _reportTable, dbopenrst1)
        ' A result of 0 from opensqldbase is taken as no rows, and the run stops with a message.
        If dbopenrst1 = 0 Then
            MsgBox("沒有資料記錄, 請再選擇 !!", MsgBoxStyle.Exclamation)
            GoTo exitsub1
        End If
        ' The last row index is passed through maxrow1 and RecMax_i before Rpt_MainRtn is called.
        maxrow1 = _reportTable.Rows.Count - 1
        RecMax_i = maxrow1
        Rpt_MainRtn()

        ' Output choice: button 1 previews, 2 prints directly, 3 writes a text file and 4 fills
        ' the workbook. Each is tested separately.
        If RadioBut_print1.Checked = True Then
            print1.startprintinit()
            PrintPreviewDialog1.Document = PrintDocument1
            ' Forces the preview onto the queue that Load required to exist.
            PrintDocument1.PrinterSettings.PrinterName = "Pos Preview"
            PrintPreviewDialog1.Text = "預覽" & " - " & printpgmname
            PrintPreviewDialog1.WindowState = FormWindowState.Maximized
            PrintPreviewDialog1.ShowInTaskbar = True
            PrintPreviewDialog1.PrintPreviewControl.Zoom = 1.0
            PrintPreviewDialog1.ShowDialog()
        End If
        If RadioBut_print2.Checked = True Then
            ' Disabled before printing, so a second click cannot start another job while the form
            ' closes.
            ok_butt.Enabled = False
            print1.startprintinit()
            PrintDocument1.DocumentName = printpgmname
            PrintDocument1.Print()
            PrintDocument1.Dispose()
            Me.Close()
        End If
        If RadioBut_print3.Checked = True Then
            print1.writeprtxt(Trim(Me.Name & printpgmname & ".txt"))
            Me.Close()
            GoTo exitsub1
        End If
        If toexcel = True Then
            ' Saving ends the whole program, as in the other reports.
            xlObj.workbooks(1).save()
            xlObj.workbooks(1).close()
            xlObj.quit()
            xlObj = Nothing
            Me.Close()
            End
        End If
' Common exit. On aborted runs it releases Excel through QuitExcel and restores the cursor. A
' completed workbook run ends before it gets here.
exitsub1:
        If toexcel = True Then QuitExcel(xlObj)
        Me.Cursor = Cursors.Default
        Exit Sub
' The first error beeps, pauses and retries the failing statement once. Errors 75 (path/file
' access) and 52 (bad file name or number) are logged, shown and retried with the counter reset.
' Any other error is logged and skipped with Resume Next. The counter is not reset after the first
' retry, so later errors of other kinds get no retry.
errprocess:
        Beep()
        errcnt1 = errcnt1 + 1
        Sleep(200)
        If errcnt1 <= 1 Then
            Resume
        End If
        If Err.Number = 75 Or Err.Number = 52 Then
            errcnt1 = 0
            Call writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
            MsgBox(CStr(Err.Number) & " " & ErrorToString(Err.Number) & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical)
            Resume
        End If
        Call writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' With a page range chosen, this moves pageno ahead so PrintPage starts near FromPage. For
    ''' mode 0 and FromPage 3, pageno rises by 2, and the first PrintPage adds 1.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        PrintDocument1.DefaultPageSettings.Landscape = True
        PrintDocument1.DefaultPageSettings.Margins.Top = 5
        PrintDocument1.DefaultPageSettings.Margins.Left = 60
        If PrintDocument1.PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
            If papernotype = 0 Then
                pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
            End If
            If papernotype = 1 Then
                ' Int(x / 2) * 2 = x tests for even numbers. In mode 1, FromPage 4 adds 4 and
                ' FromPage 5 also adds 4, so both start on the same two-page step.
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage
                Else
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            If papernotype = 2 Then
                ' In mode 2 an even FromPage adds FromPage - 2 and an odd one adds FromPage - 1.
                ' For example, 4 adds 2 and 5 adds 4.
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 2
                Else
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            ' ToPage can only lower pagemax. pageno is then held below pagemax, so at least one
            ' page still prints after PrintPage increments it.
            If PrintDocument1.PrinterSettings.ToPage < pagemax Then
                pagemax = PrintDocument1.PrinterSettings.ToPage
            End If
            If pageno > pagemax - 1 Then
                pageno = pagemax - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws one page of ready-made lines from prline. Page p uses entries (p - 1) * linemax + 1 to
    ''' p * linemax, so with linemax 60, page 2 draws prline(61) to prline(120).
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim i As Integer
        Dim standard_Font As New Font("細明體", 10)
        Dim x1 As Single = PrintDocument1.DefaultPageSettings.Margins.Left
        Dim y1 As Single = PrintDocument1.DefaultPageSettings.Margins.Top

        If papernotype = 0 Then
            pageno = pageno + 1
        Else
            pageno = pageno + 2
        End If
        For i = 1 To linemax
            e.Graphics.DrawString(prline(i + (pageno - 1) * linemax), standard_Font, Brushes.Black, x1, y1 + i * standard_Font.GetHeight(e.Graphics), New StringFormat())
        Next
        ' Mode 0 goes on while pageno < pagemax. Modes 1 and 2 step by two and stop once pageno or
        ' pageno + 1 reaches pagemax.
        If papernotype = 0 Then
            e.HasMorePages = pageno < pagemax
        Else
            e.HasMorePages = Not (pageno >= pagemax Or pageno + 1 >= pagemax)
        End If
        standard_Font.Dispose()
    End Sub

    Private Sub PrintPreviewDialog1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.GotFocus
        ' Keeps OK disabled while the preview is open, so the report is not rebuilt under it.
        ok_butt.Enabled = False
        PrintPreviewDialog1.Location = New System.Drawing.Point(50, 50)
    End Sub

    Private Sub PrintPreviewDialog1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Closed
        ' Disposes both objects after the preview closes and replaces them with new ones for the
        ' next run, then re-enables OK.
        ok_butt.Enabled = True
        PrintDocument1.Dispose()
        PrintPreviewDialog1.Dispose()
        PrintDocument1 = New System.Drawing.Printing.PrintDocument
        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
    End Sub

    ''' <summary>
    ''' Passes the key to entertotab, so Enter on an option button moves on like Tab.
    ''' </summary>
    Private Sub RadioBut_print_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print1.KeyPress, RadioBut_print2.KeyPress, RadioBut_print3.KeyPress, RadioBut_print4.KeyPress, RadioBut_print11.KeyPress, RadioBut_print12.KeyPress, RadioBut_print13.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(keyascii)
    End Sub

    ''' <summary>
    ''' The dialog shares PrintDocument1, so its printer and page range feed the settings BeginPrint
    ''' reads. The range is reset to all pages, and a From or To of 0 becomes 1 before showing.
    ''' </summary>
    Private Sub Printer_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Printer_butt.Click
        PrintDialog1.Document = PrintDocument1
        PrintDialog1.PrinterSettings.PrinterName = PrintDocument1.PrinterSettings.PrinterName
        PrintDialog1.AllowPrintToFile = False
        PrintDialog1.AllowSomePages = True
        PrintDialog1.AllowSelection = False
        PrintDocument1.PrinterSettings.PrintRange = Printing.PrintRange.AllPages
        If PrintDialog1.PrinterSettings.FromPage = 0 Then
            PrintDialog1.PrinterSettings.FromPage = 1
        End If
        If PrintDialog1.PrinterSettings.ToPage = 0 Then
            PrintDialog1.PrinterSettings.ToPage = 1
        End If
        PrintDialog1.ShowDialog()
    End Sub

End Class
