' Shows a sales ranking report form: on load it fills the product, brand and category lookup
' tables, lays out the form and checks that a valid printer and a 'Pos Preview' printer exist. The
' OK button reads code, brand, date and category ranges, builds a grouped query over inv_his, and
' passes the rows to Rpt_MainRtn before sending the output to preview, printer, text file or an
' Excel workbook. The print events share pageno, pagemax, linemax, prline and papernotype.
' BeginPrint moves pageno to the start of a chosen page range, and PrintPage draws one block of
' prline per page. form_init must run before the textbox and ComboBox arrays are used, because it
' is what calls db_init to fill them.
Option Strict Off
Option Explicit On 
Imports system
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Windows.Forms.PrintDialog
Imports MySql.Data.MySqlClient
Imports VB = Microsoft.VisualBasic
Partial Public Class DataEntryForm
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Private Sub or504_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, j As Integer
        ' Holds installed printer names only for the 'Pos Preview' check below; its upper bound
        ' equals the printer count, so it has one spare slot.
        Dim prnname(System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count) As String
        Dim havepreview As Boolean
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' Each lookup table is cleared before filling, so rows from an earlier fill are not kept
        ' beside the new ones.
        seldt1.Clear()
        selsqlstr1 = "SELECT * FROM product order by prd_code "
        Call opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
        ' selmaxrow1 is the last row index, so an empty table gives -1, not 0.
        selmaxrow1 = seldt1.Rows.Count() - 1
        seldt2.Clear()
        selsqlstr2 = "SELECT * FROM brand order by brand_code "
        Call opensqldbase(selsqlstr2, seldt2, seldbopenrst2)
        selmaxrow2 = seldt2.Rows.Count() - 1
        seldt3.Clear()
        selsqlstr3 = "SELECT * FROM category order by category_code "
        Call opensqldbase(selsqlstr3, seldt3, seldbopenrst3)
        selmaxrow3 = seldt3.Rows.Count() - 1
        status.Text = ""
        ' Must come before textbox(0) is touched below, since form_init calls db_init, which fills
        ' the textbox array.
        Call form_init()
        ' Preview is the default output. RadioBut_print13 maps to papernotype 0 in ok_butt_Click,
        ' so single-step paging is the default.
        RadioBut_print1.Checked = True
        RadioBut_print2.Checked = False
        RadioBut_print3.Checked = False
        RadioBut_print4.Checked = False
        RadioBut_print11.Checked = False
        RadioBut_print12.Checked = False
        RadioBut_print13.Checked = True
        ' With no valid printer, OK stays disabled, so neither preview nor print can start.
        If PrintDocument1.PrinterSettings.IsValid = False Then
            MsgBox("沒有設定印表機", MsgBoxStyle.OkOnly)
            ok_butt.Enabled = False
        End If
        havepreview = False
        ' Preview sets PrinterName to "Pos Preview", so that printer must be installed. StrComp
        ' here uses binary compare, so the name must match exactly, including case.
        For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            prnname(i) = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i)
            If StrComp(prnname(i), "Pos Preview") = 0 Then havepreview = True
        Next i
        If havepreview = False Then
            MsgBox("沒有設定 'Pos Preview' 印表機", MsgBoxStyle.OkOnly)
            ok_butt.Enabled = False
        End If
        textbox(0).Focus()
        If textbox(0).Text.Length > 0 Then
            textbox(0).Select(0, textbox(0).Text.Length)
        End If
        ' RadioButton71 is the default choice, which leaves selqty True, so results are ordered by
        ' quantity.
        RadioButton71.Checked = True
    End Sub

    ''' <summary>
    ''' Only a mainmenu value of 2 reopens mainfrm2 when this form closes.
    ''' </summary>
    Private Sub or504_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If mainmenu = 2 Then
            Dim mainMenuForm As New mainfrm2
            mainMenuForm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Index 7 is never set in either array, so that slot stays Nothing and any loop over these
    ''' arrays must skip it.
    ''' </summary>
    Private Sub db_init()
        textbox(0) = TextBox0
        textbox(1) = TextBox1
        textbox(2) = TextBox2
        textbox(3) = TextBox3
        textbox(4) = TextBox4
        textbox(5) = TextBox5
        textbox(6) = TextBox6
        textbox(8) = TextBox8
        textbox(9) = TextBox9
        ComboBox(0) = ComboBox0
        ComboBox(1) = ComboBox1
        ComboBox(2) = ComboBox2
        ComboBox(3) = ComboBox3
        ComboBox(8) = ComboBox8
        ComboBox(9) = ComboBox9
    End Sub
    Private Sub form_init()
        ' The original caption is saved before the title is rewritten. It names the preview
        ' window, the print document, and the .txt and .xls output files.
        printpgmname = Me.Text
        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New Point(20, 20)
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        ' Positions are taken from the current form size. or504_SizeChanged repeats the same
        ' layout, so a change here must be copied there.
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
        Call db_init()
        Label0.Text = "產品編號  : "
        Label1.Text = ""
        Label2.Text = "品牌編號  : "
        Label3.Text = ""
        Label4.Text = "日期      : "
        Label5.Text = ""
        Label6.Text = "最高數目  : "
        Label7.Text = "跟"
        Label8.Text = "種類編號  : "
        Label9.Text = ""
        textbox(0).BackColor = Color.Azure
        textbox(1).BackColor = Color.Azure
        textbox(2).BackColor = Color.Azure
        textbox(3).BackColor = Color.Azure
        textbox(8).BackColor = Color.Azure
        textbox(9).BackColor = Color.Azure
        ComboBox(0).BackColor = Color.Azure
        ComboBox(1).BackColor = Color.Azure
        ComboBox(2).BackColor = Color.Azure
        ComboBox(3).BackColor = Color.Azure
        ComboBox(8).BackColor = Color.Azure
        ComboBox(9).BackColor = Color.Azure

        ' A "*" means no filter for product, brand, date or category in ok_butt_Click. textbox(6)
        ' seeds selmaxno with 20.
        textbox(0).Text = "*"
        textbox(2).Text = "*"
        textbox(4).Text = "*"
        textbox(6).Text = "20"
        textbox(8).Text = "*"

    End Sub

    ''' <summary>
    ''' Repeats the layout part of form_init so controls follow the form edges after a resize.
    ''' </summary>
    Private Sub or504_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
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

#End Region

    Private Sub ok_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ok_butt.Click
        Dim prd_no1, prd_no2, brand1, brand2, category1, category2 As String
        Dim inv_date1, inv_date2 As Date
        Dim j As Integer

        ' Delimiter1 becomes a single space character.
        Delimiter1 = CType(Space(1), Char)
        toexcel = False
        If RadioBut_print4.Checked = True Then
            toexcel = True
        End If
        If toexcel = True Then
            xlObj = CreateObject("Excel.Application")
            ' Dir returns "" when no file matches. A missing workbook is copied from blank.xls
            ' with overwrite off, and the copy is given a 20 second wait before the second check.
            If StrComp(Dir(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls")), "") = 0 Then
                If StrComp(Dir(Trim(dbPath1 & "txt\blank.xls")), "") = 0 Then
                    MsgBox(Trim(dbPath1 & "txt\blank.xls") & "  檔案不存在, Install not complete ?!")
                    GoTo Lab1
                Else
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    Dim myFSO = CreateObject("Scripting.FileSystemObject")
                    myFSO.CopyFile(dbPath1 & "txt\blank.xls", dbPath1 & "txt\" & Me.Name & printpgmname & ".xls", False)
                    Call Sleep(20000)
                End If
            End If
            ' Checks again after the copy attempt. Worksheet 1 is cleared so output from an
            ' earlier run does not mix with this one.
            If StrComp(Dir(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls")), "") = 0 Then
                MsgBox(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls") & "  檔案不存在")
                GoTo Lab1
            Else
                xlObj.workbooks.Open(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls"))
                xlObj.workbooks(1).worksheets(1).cells.clear
            End If
        End If
        ' With debugon set, errors are not trapped, so they stop at the failing line instead of
        ' going to err1.
        If debugon = True Then
            On Error GoTo 0
        Else
            On Error GoTo err1
        End If
        ' If any of fields 0, 2, 4, 6 or 8 is empty, nothing is run and control falls through to
        ' Lab1.
        If textbox(0).Text = "" Then
        ElseIf textbox(2).Text = "" Then
        ElseIf textbox(4).Text = "" Then
        ElseIf textbox(6).Text = "" Then
        ElseIf textbox(8).Text = "" Then
        Else
            prd_no1 = Trim(textbox(0).Text)
            prd_no2 = Trim(textbox(1).Text)
            ' An empty upper bound copies the lower one. For example, "A100" with a blank second
            ' box gives prd_code from A100 to A100, which is an exact match.
            If prd_no2 = "" Then prd_no2 = prd_no1
            brand1 = Trim(textbox(2).Text)
            brand2 = Trim(textbox(3).Text)
            If brand2 = "" Then brand2 = brand1
            If Not (textbox(4).Text = "*") Then
                ' A text that cannot become a date raises error 13, which err1 sends to Lab1.
                inv_date1 = CType(textbox(4).Text, Date)
                If textbox(5).Text = "" Then
                    inv_date2 = inv_date1
                Else
                    inv_date2 = CType(textbox(5).Text, Date)
                End If
            End If
            category1 = Trim(textbox(8).Text)
            category2 = Trim(textbox(9).Text)
            If category2 = "" Then category2 = category1
            ' A non-numeric or too-large value raises error 13 or 6 here, with the same handling.
            selmaxno = CType(textbox(6).Text, Integer)
            selqty = True
            If RadioButton72.Checked = True Then selqty = False
            ' Mapping: RadioBut_print11 gives 1, RadioBut_print12 gives 2, RadioBut_print13 gives
            ' 0, and 0 stays when none is checked.
            papernotype = 0
            If RadioBut_print11.Checked = True Then papernotype = 1
            If RadioBut_print12.Checked = True Then papernotype = 2
            If RadioBut_print13.Checked = True Then papernotype = 0
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            _dataTable.Clear()
            _sqlText = ""
            ' Each filter starts with " and " so that it can follow the fixed where clause put in
            ' front at 249. With only a product range, the text ends "... trn_type = '600201'  and
            ' prd_code >= 'A' and prd_code <= 'B' ".
            If Not (prd_no1 = "*") Then
                _sqlText = _sqlText & " and "
                _sqlText = _sqlText & " prd_code >= '" & MySqlHelper.EscapeString(prd_no1) & "' and prd_code <= '" & MySqlHelper.EscapeString(prd_no2) & "' "
            End If
            If Not (brand1 = "*") Then
                _sqlText = _sqlText & " and "
                _sqlText = _sqlText & " prd_brand >= '" & MySqlHelper.EscapeString(brand1) & "' and prd_brand <= '" & MySqlHelper.EscapeString(brand2) & "' "
            End If
            If Not (textbox(4).Text = "*") Then
                _sqlText = _sqlText & " and "
                ' The dates are turned into year-first text before going into the SQL.
                _sqlText = _sqlText & " inv_date >= '" & date1.FormatSqlDate(inv_date1) & "' and inv_date <= '" & date1.FormatSqlDate(inv_date2) & "' "
            End If
            If Not (category1 = "*") Then
                _sqlText = _sqlText & " and "
                _sqlText = _sqlText & " prd_category >= '" & MySqlHelper.EscapeString(category1) & "' and prd_category <= '" & MySqlHelper.EscapeString(category2) & "' "
            End If
            ' The shop, the fixed transaction type and an inv_date strictly before todate1 always
            ' apply. The optional filters are joined after them.
            _sqlText = " where shop = '" & shopno & "' and inv_date < '" & date1.FormatSqlDate(todate1) & "' and trn_type = '600201' " & _sqlText
            ' Rows are grouped per prd_code. selqty picks the sort key, summed quantity or summed
            ' amount, both largest first.
            If selqty = True Then
                _sqlText = "SELECT prd_code, prd_brand, prd_desc, sum(prd_qty), sum(amt)  FROM inv_his " & _sqlText & " group by prd_code order by sum(prd_qty) desc "
            Else
                _sqlText = "SELECT prd_code, prd_brand, prd_desc, sum(prd_qty), sum(amt) FROM inv_his " & _sqlText & " group by prd_code order by sum(amt) desc "
            End If
            Call opensqldbase(_sqlText, _dataTable, dbopenrst1)

            ' A dbopenrst1 value of 0 is taken to mean no rows, and the run stops with a message.
            If dbopenrst1 = 0 Then
                MsgBox("沒有資料記錄, 請再選擇 !!", MsgBoxStyle.Exclamation)
                GoTo Lab1
            Else
                ' The last row index is stored in maxrow1 and RecMax_i before Rpt_MainRtn is
                ' called.
                maxrow1 = _dataTable.Rows.Count() - 1
                RecMax_i = maxrow1
                Call Rpt_MainRtn()
                ' Preview always targets the 'Pos Preview' printer checked at load, and a Zoom of
                ' 1 shows the page at full size.
                If RadioBut_print1.Checked = True Then  ' print review
                    Call startprintinit()
                    PrintPreviewDialog1.Document = PrintDocument1
                    PrintDocument1.PrinterSettings.PrinterName = "Pos Preview"
                    PrintPreviewDialog1.Text = "預覽 - " & printpgmname
                    PrintPreviewDialog1.WindowState = FormWindowState.Maximized
                    PrintPreviewDialog1.ShowInTaskbar = True
                    PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
                    PrintPreviewDialog1.ShowDialog()
                End If
                ' OK is disabled first, and the form closes once the job is sent.
                If RadioBut_print2.Checked = True Then ' print
                    ok_butt.Enabled = False
                    Call startprintinit()
                    PrintDocument1.DocumentName = printpgmname
                    PrintDocument1.Print()
                    PrintDocument1.Dispose()
                    Me.Close()
                End If
                ' The text option writes its file and closes. Otherwise an Excel run saves and
                ' quits Excel, then End stops the whole application, so nothing after it runs.
                If RadioBut_print3.Checked = True Then ' print to text
                    Call writeprtxt(Trim(Me.Name & printpgmname & ".txt"))
                    Me.Close()
                Else
                    If toexcel = True Then
                        xlObj.workbooks(1).save
                        xlObj.workbooks(1).close
                        xlObj.quit
                        xlObj = Nothing
                        Me.Close()
                        End
                    Else
                    End If
                End If
            End If
        End If
' Shared exit: Excel is shut down only when this run opened it, and the cursor is restored.
Lab1:
        If toexcel = True Then QuitExcel(xlObj)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
' j counts errors in this click. The first error is retried once after 200 ms by re-running the
' failing statement. Only the branch for 75 and 52 resets j, so later errors get no silent retry.
err1:
        Beep()     '錯誤處理
        j = j + 1
        Call Sleep(200)
        If j <= 1 Then
            Resume
        End If
        ' For file errors 75 and 52, j is reset and the statement is retried after a message, so
        ' it can repeat until the file is free.
        If Err.Number = 75 Or Err.Number = 52 Then
            j = 0
            Call writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
            MsgBox(CStr(Err.Number) & " " & ErrorToString(Err.Number) & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical)
            Resume
        End If
        Call writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        ' A value that cannot be converted stops the run, so no report is made from it.
        If Err.Number = 13 Or Err.Number = 6 Then
            MsgBox(CStr(Err.Number) & " " & ErrorToString(Err.Number), MsgBoxStyle.Critical)
            Resume Lab1
        End If
        ' Any other error is logged and the failing statement is skipped.
        Resume Next
    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' For a page range, pageno is moved ahead because PrintPage adds to it before drawing. If
    ''' pageno holds 0 and papernotype is 0 with FromPage 3, it becomes 2, and the first page drawn
    ''' is 3.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        PrintDocument1.DefaultPageSettings.Margins.Top = 5
        PrintDocument1.DefaultPageSettings.Margins.Left = 60
        If PrintDocument1.PrinterSettings.PrintRange = PrintRange.SomePages Then
            If papernotype = 0 Then pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
            ' With type 1, an even FromPage of 4 moves pageno by 4 and an odd 3 moves it by 2.
            ' Type 2 moves both 4 and 3 by 2 before PrintPage adds its step of 2.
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
            ' ToPage lowers pagemax, and pageno is capped at pagemax - 1, so at least one page is
            ' still drawn.
            If PrintDocument1.PrinterSettings.ToPage < pagemax Then pagemax = PrintDocument1.PrinterSettings.ToPage
            If pageno > pagemax - 1 Then pageno = pagemax - 1
        End If
    End Sub

    ''' <summary>
    ''' Each page draws linemax lines from prline, starting at index (pageno - 1) * linemax + 1.
    ''' With linemax 60 and pageno 2, that is prline(61) to prline(120).
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim printLine As String
        Dim lineX As Single
        Dim lineY As Single
        Dim i As Integer
        Dim pf10 As New System.Drawing.Font("細明體", 10)
        Dim pf10u As New System.Drawing.Font("細明體", 10, System.Drawing.FontStyle.Underline)
        Dim printPoint As System.Drawing.PointF
        Dim actualfont As System.Drawing.Font
        actualfont = pf10
        lineY = 0
        lineX = e.MarginBounds.Left()
        printPoint.Y = e.MarginBounds.Top()
        ' These overwrite the MarginBounds values just above, so placement comes from the margins
        ' set in BeginPrint: left 60 and top 5 hundredths of an inch.
        lineX = PrintDocument1.DefaultPageSettings.Margins.Left()
        printPoint.Y = PrintDocument1.DefaultPageSettings.Margins.Top()

        ' Types 1 and 2 move pageno by 2 per page, so starting from 0 the first page drawn uses
        ' the second block of prline.
        If papernotype = 0 Then
            pageno = pageno + 1
        Else
            pageno = pageno + 2
        End If
        For i = 1 To linemax
            printLine = prline(i + (pageno - 1) * linemax)
            ' i starts at 1, so the first line sits one line height below the top margin.
            lineY = printPoint.Y + i * actualfont.GetHeight(e.Graphics)
            e.Graphics.DrawString(printLine, actualfont, System.Drawing.Brushes.Black, lineX, lineY, New System.Drawing.StringFormat)
        Next i
        If papernotype = 0 Then
            If pageno >= pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        Else
            ' In two-step mode, printing stops once pageno or the next page number reaches
            ' pagemax.
            If (pageno >= pagemax) Or ((pageno + 1) >= pagemax) Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        End If
        ' The fonts are made anew on every page, so they are freed on every page.
        pf10.Dispose()
        pf10u.Dispose()
    End Sub


    ''' <summary>
    ''' OK stays disabled while the preview is shown, so a second run cannot start.
    ''' </summary>
    Private Sub PrintPreviewDialog1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.GotFocus
        ok_butt.Enabled = False
        PrintPreviewDialog1.Location = New Point(50, 50)
    End Sub

    ''' <summary>
    ''' Handles needs these fields to be WithEvents, so putting fresh objects in them hooks
    ''' BeginPrint and PrintPage to the new document for the next run.
    ''' </summary>
    Private Sub PrintPreviewDialog1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Closed
        ok_butt.Enabled = True
        PrintDocument1.Dispose()
        PrintPreviewDialog1.Dispose()
        PrintDocument1 = New System.Drawing.Printing.PrintDocument
        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
    End Sub

    ''' <summary>
    ''' Each output radio button passes its key code to entertotab, which gets the character as a
    ''' Short.
    ''' </summary>
    Private Sub RadioBut_print1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(KeyAscii)
    End Sub
    Private Sub RadioBut_print2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(KeyAscii)
    End Sub

    Private Sub RadioBut_print3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(KeyAscii)
    End Sub
    Private Sub RadioBut_print4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(KeyAscii)
    End Sub
    Private Sub RadioBut_print11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print11.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(KeyAscii)
    End Sub

    Private Sub RadioBut_print12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print12.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(KeyAscii)
    End Sub

    Private Sub RadioBut_print13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print13.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(KeyAscii)
    End Sub

    ''' <summary>
    ''' Setting Document makes the dialog edit PrintDocument1's own settings. Zero From and To pages
    ''' are raised to 1, and a range picked here is what BeginPrint reads as SomePages.
    ''' </summary>
    Private Sub Printer_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Printer_butt.Click
        PrintDialog1.Document = PrintDocument1
        PrintDialog1.PrinterSettings.PrinterName = PrintDocument1.PrinterSettings.PrinterName
        PrintDialog1.AllowPrintToFile = False
        PrintDialog1.AllowSomePages = True
        PrintDialog1.AllowSelection = False
        PrintDocument1.PrinterSettings.PrintRange = PrintRange.AllPages
        If PrintDialog1.PrinterSettings.FromPage = 0 Then PrintDialog1.PrinterSettings.FromPage = 1
        If PrintDialog1.PrinterSettings.ToPage = 0 Then PrintDialog1.PrinterSettings.ToPage = 1
        PrintDialog1.ShowDialog()
    End Sub

End Class
