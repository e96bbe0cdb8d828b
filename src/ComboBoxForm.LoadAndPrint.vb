' A report form for stock history rows. On load it fills three lookup tables (product, brand,
' category), sets up the layout, and disables OK unless a valid printer and an installed printer
' named "Pos Preview" both exist. On OK it reads range criteria from paired text boxes, builds a
' SELECT on inv_his into ReportTable and calls Rpt_MainRtn. The output then goes to a preview, a
' printer, a text file or an Excel workbook, depending on the radio buttons. The print handlers
' page through prline using the shared pageno, pagemax, linemax and papernotype, which BeginPrint
' and PrintPage both change.
Imports VB = Microsoft.VisualBasic
Imports MySql.Data.MySqlClient

Partial Public Class ComboBoxForm
    Inherits System.Windows.Forms.Form


    Private Sub ComboBoxForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, imax As Integer
        Dim printerName(20) As String

        Me.Cursor = Cursors.Default
        ' Each lookup table is cleared before the query, and its last row index goes into
        ' selmaxrow1..3, which is -1 when the query returns no rows.
        seldt1.Clear()
        selsqlstr1 = "SELECT * FROM product order by prd_code "
        Call opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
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
        ' form_init fills the textbox and ComboBox arrays through db_init, so it must run before
        ' textbox(0) is used below.
        Call form_init()

        ' The defaults are preview output and RadioBut_print13, which ok_butt_Click maps to
        ' papernotype 0 (one page per PrintPage call).
        RadioBut_print1.Checked = True
        RadioBut_print2.Checked = False
        RadioBut_print3.Checked = False
        RadioBut_print4.Checked = False
        RadioBut_print11.Checked = False
        RadioBut_print12.Checked = False
        RadioBut_print13.Checked = True

        If PrintDocument1.PrinterSettings.IsValid = False Then
            MsgBox("沒有設定印表機")
            ok_butt.Enabled = False
        End If

        Dim install_pos_preview As Boolean
        install_pos_preview = False
        ' With no printers installed, imax is -1, so ReDim makes an empty array and the loop never
        ' runs; install_pos_preview then stays False and OK is disabled.
        imax = Printing.PrinterSettings.InstalledPrinters.Count - 1
        ReDim printerName(imax)
        For i = 0 To imax
            printerName(i) = Printing.PrinterSettings.InstalledPrinters.Item(i)
            ' The name must match exactly, because preview mode later forces PrintDocument1 onto a
            ' printer of this name.
            If printerName(i) = "Pos Preview" Then
                install_pos_preview = True
            End If
        Next

        If install_pos_preview = False Then
            MsgBox("沒有設定 'Pos Preview' 印表機")
            ok_butt.Enabled = False
        End If


        ' All of the default "*" is selected, so typing replaces it instead of appending to it.
        textbox(0).Focus()

        If textbox(0).Text.Length > 0 Then
            textbox(0).Select(0, textbox(0).Text.Length)
        End If

    End Sub
    ''' <summary>
    ''' The mainfrm2 menu is reopened only when the shared mainmenu value is 2; otherwise closing
    ''' shows nothing new.
    ''' </summary>
    Private Sub ComboBoxForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If mainmenu = 2 Then
            Dim mainMenuForm As Form
            mainMenuForm = New mainfrm2
            mainMenuForm.Show()

        End If
    End Sub
    ''' <summary>
    ''' Copies the designer controls into the indexable arrays used everywhere else. ComboBox slots
    ''' 4 and 5 are never assigned, so any code that indexes them finds them unset.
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
        ' The original caption is saved before the title is rewritten, because printpgmname later
        ' goes into output file names and the preview title.
        printpgmname = Me.Text
        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New System.Drawing.Point(20, 20)
        Me.WindowState = FormWindowState.Maximized
        ' The positions follow the window's bottom and right edges, and SizeChanged repeats the
        ' same formulas, so both places must change together. A 768-pixel-high window puts status
        ' at 708 and the buttons at 648.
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


        db_init()

        Label0.Text = "產品編號  : "
        Label1.Text = ""

        Label2.Text = "品牌編號    : "
        Label3.Text = ""

        Label4.Text = "日期      : "
        Label5.Text = ""

        Label6.Text = "種類編號  : "
        Label7.Text = ""

        textbox(0).BackColor = System.Drawing.Color.Azure
        textbox(1).BackColor = System.Drawing.Color.Azure
        textbox(2).BackColor = System.Drawing.Color.Azure
        textbox(3).BackColor = System.Drawing.Color.Azure

        textbox(6).BackColor = System.Drawing.Color.Azure
        textbox(7).BackColor = System.Drawing.Color.Azure

        ComboBox(0).BackColor = System.Drawing.Color.Azure
        ComboBox(1).BackColor = System.Drawing.Color.Azure
        ComboBox(2).BackColor = System.Drawing.Color.Azure
        ComboBox(3).BackColor = System.Drawing.Color.Azure

        ComboBox(6).BackColor = System.Drawing.Color.Azure
        ComboBox(7).BackColor = System.Drawing.Color.Azure

        ' "*" in a lower-bound box (0, 2, 4, 6) means that criterion adds no filter. The
        ' upper-bound boxes start empty, and ok_butt_Click then copies the lower bound into them.
        textbox(0).Text = "*"
        textbox(2).Text = "*"
        textbox(4).Text = "*"
        textbox(6).Text = "*"


    End Sub
    Private Sub ComboBoxForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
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
    ''' The order is: prepare Excel if chosen, validate the criteria, build and run the query, call
    ''' Rpt_MainRtn, then send the result to the chosen output. Every early exit passes through
    ''' exitsub1.
    ''' </summary>
    Private Sub ok_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ok_butt.Click
        Dim bkprd_code As String
        Dim aprd_code As String
        Dim bkbrand As String
        Dim abrand As String
        Dim bkinvdate As Date
        Dim akinvdate As Date
        Dim bkcategory As String
        Dim akcategory As String
        Dim fso As Object = Nothing
        Dim errcnt1 As Integer = 0

        Delimiter1 = Space(1)
        toexcel = False
        If RadioBut_print4.Checked = True Then
            toexcel = True

        End If

        If toexcel = True Then
            xlObj = VB.CreateObject("Excel.Application")

            ' The target workbook is dbPath1 & "txt\" & form name & printpgmname & ".xls". When it
            ' is missing, it is copied from blank.xls without overwriting, and the code pauses
            ' before checking that the file now exists.
            If Dir(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls")) = "" Then
                'create file
                If Dir(Trim(dbPath1 & "txt\blank.xls")) = "" Then
                    MsgBox(Trim(dbPath1 & "txt\blank.xls") & "  檔案不存在, Install not complete ?!")
                    GoTo exitsub1
                End If
                Me.Cursor = Cursors.WaitCursor
                fso = VB.CreateObject("Scripting.FileSystemObject")

                fso.CopyFile(dbPath1 & "txt\blank.xls", dbPath1 & "txt\" & Me.Name & printpgmname & ".xls", False)

                Sleep(20000)
            End If

            If Dir(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls")) = "" Then
                MsgBox(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls") & "  檔案不存在")
                GoTo exitsub1
            End If

            xlObj.workbooks.Open(Trim(dbPath1 & "txt\" & Me.Name & printpgmname & ".xls"))
            ' The first sheet is emptied, so cells from an earlier run don't mix with the new
            ' output.
            xlObj.workbooks(1).worksheets(1).cells.clear()
        End If

        ' When Debugon is set, errors are left unhandled; otherwise they jump to errprocess.
        If Debugon = True Then
            On Error GoTo 0
        Else
            On Error GoTo errprocess
        End If

        ' An empty lower bound ends the routine silently; only "*" means "any value".
        If textbox(0).Text = "" Then
            GoTo exitsub1
        End If
        If textbox(2).Text = "" Then
            GoTo exitsub1
        End If
        If textbox(4).Text = "" Then
            GoTo exitsub1
        End If
        If textbox(6).Text = "" Then
            GoTo exitsub1
        End If
        bkprd_code = Trim(textbox(0).Text)

        ' An empty upper bound makes a one-value range. From "A100" with an empty "to" gives
        ' prd_code >= 'A100' and prd_code <= 'A100'.
        aprd_code = Trim(textbox(1).Text)
        If aprd_code = "" Then
            aprd_code = bkprd_code
        End If

        bkbrand = Trim(textbox(2).Text)
        abrand = Trim(textbox(3).Text)
        If abrand = "" Then
            abrand = bkbrand
        End If

        ' The dates are parsed only when the date box isn't "*". When it is "*", bkinvdate and
        ' akinvdate stay unset, and the date clause below is skipped by the same untrimmed test.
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
        If akcategory = "" Then
            akcategory = bkcategory
        End If
        ' The later checks win, so RadioBut_print13 forces 0. The value 1 or 2 makes PrintPage
        ' step two pages at a time and changes how BeginPrint counts a FromPage.
        papernotype = 0
        If RadioBut_print11.Checked = True Then
            papernotype = 1
        End If
        If RadioBut_print12.Checked = True Then
            papernotype = 2
        End If
        If RadioBut_print13.Checked = True Then
            papernotype = 0
        End If


        Me.Cursor = Cursors.WaitCursor

        ReportTable.Clear()
        sqlstr1 = ""

        ' Each active criterion appends " and col >= 'low' and col <= 'high'" with escaped values.
        ' The comparison is on strings, so "B10" sorts between "B1" and "B2".
        If bkprd_code <> "*" Then
            sqlstr1 = sqlstr1 & " and "
            sqlstr1 = sqlstr1 & " prd_code >= '" & MySqlHelper.EscapeString(bkprd_code) & "'" &
                                " and prd_code <= '" & MySqlHelper.EscapeString(aprd_code) & "' "
        End If

        If bkbrand <> "*" Then
            sqlstr1 = sqlstr1 & " and "
            sqlstr1 = sqlstr1 & " prd_brand >= '" & MySqlHelper.EscapeString(bkbrand) & "'" &
                                " and prd_brand <= '" & MySqlHelper.EscapeString(abrand) & "' "
        End If
        If textbox(4).Text <> "*" Then
            sqlstr1 = sqlstr1 & " and "
            sqlstr1 = sqlstr1 & " inv_date >= '" & FormatSqlDate(bkinvdate) & "'" &
                                " and inv_date <= '" & FormatSqlDate(akinvdate) & "' "
        End If

        If bkcategory <> "*" Then
            sqlstr1 = sqlstr1 & " and "
            sqlstr1 = sqlstr1 & " prd_category >= '" & MySqlHelper.EscapeString(bkcategory) & "'" &
                                " and prd_category <= '" & MySqlHelper.EscapeString(akcategory) & "' "
        End If

        ' The fixed filters (shop, inv_date before todate1, a fixed trn_type) are put in front, so
        ' each optional clause can chain on with its leading " and". With only brand B1..B3 set,
        ' the clause reads: where shop = '..' and inv_date < '..' and trn_type = '600201'  and
        ' prd_brand >= 'B1' and prd_brand <= 'B3'.
        sqlstr1 = " where shop = '" & shopno & "'" & " and inv_date < '" & FormatSqlDate(todate1) & "' and trn_type = '" & "600201" & "' " & sqlstr1
        sqlstr1 = "SELECT * FROM inv_his " & sqlstr1 & " order by inv_date, shop, inv_no, row_seq "
        Call opensqldbase(sqlstr1, ReportTable, dbopenrst1)      '開啟 SQL databases Function , 是共用Public Function
        ' A dbopenrst1 of 0 from opensqldbase is taken to mean no matching rows.
        If dbopenrst1 = 0 Then
            MsgBox("沒有資料記錄, 請再選擇 !!", MsgBoxStyle.Exclamation)
            GoTo exitsub1
        End If
        ' Rpt_MainRtn reads the row count through the shared maxrow1 and RecMax_i, so these must
        ' be set before it is called.
        maxrow1 = ReportTable.Rows.Count - 1    '讀取資料行數
        RecMax_i = maxrow1
        Rpt_MainRtn()

        If RadioBut_print1.Checked = True Then
            ' startprintinit runs before each print path that uses PrintDocument1, and preview
            ' always targets the "Pos Preview" printer checked at load.
            print1.startprintinit()
            PrintPreviewDialog1.Document = PrintDocument1   'preview-指定要預覽列印的文件 -- 
            PrintDocument1.PrinterSettings.PrinterName = "Pos Preview"
            PrintPreviewDialog1.Text = "預覽" & " - " & printpgmname
            PrintPreviewDialog1.WindowState = FormWindowState.Maximized
            PrintPreviewDialog1.ShowInTaskbar = True
            PrintPreviewDialog1.PrintPreviewControl.Zoom = 1.0   '設 preview default zoom 100 %
            PrintPreviewDialog1.ShowDialog()      '指定使用者介面 (UI) 中顯示的列印預覽對話方塊
        End If
        If RadioBut_print2.Checked = True Then

            ' The direct-print path disables OK, prints once, disposes the document and closes the
            ' form.
            ok_butt.Enabled = False

            print1.startprintinit()

            PrintDocument1.DocumentName = printpgmname

            PrintDocument1.Print()
            PrintDocument1.Dispose()
            Me.Close()

        End If
        If RadioBut_print3.Checked = True Then
            ' The text file name is the form name plus printpgmname plus ".txt", and the form
            ' closes straight afterwards.
            print1.writeprtxt(Trim(Me.Name & printpgmname & ".txt"))
            Me.Close()
            GoTo exitsub1
        End If
        'print to excel 

        If toexcel = True Then 'it's mean print to excel

            ' After the workbook is saved and Excel has quit, the form closes and End stops the
            ' whole application, so exitsub1 is not reached in this mode.
            xlObj.workbooks(1).save()
            xlObj.workbooks(1).close()
            xlObj.quit()
            xlObj = Nothing
            Me.Close()
            End
        End If
exitsub1:
        ' On every other path, an Excel instance created above is released here through QuitExcel.
        If toexcel = True Then QuitExcel(xlObj)
        Me.Cursor = Cursors.Default
        Exit Sub
errprocess:
        ' The first error retries its statement after a short pause. A second error raises errcnt1
        ' to 2 and falls through.
        Beep()
        errcnt1 = errcnt1 + 1
        Sleep(200)
        If errcnt1 <= 1 Then
            Resume
        End If
        ' For error numbers 75 and 52, the counter resets, the error is logged and shown, and the
        ' statement is retried, which again allows one silent retry before the next message. Any
        ' other error is logged and the failing statement is skipped.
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
    ''' Sets a landscape layout and margins, then moves the shared page counters when the print
    ''' dialog chose a page range. PrintPage adds to pageno before drawing, so pageno holds the page
    ''' before the first one printed.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint

        PrintDocument1.DefaultPageSettings.Landscape = True
        PrintDocument1.DefaultPageSettings.Margins.Top = 5
        PrintDocument1.DefaultPageSettings.Margins.Left = 60

        '------ if print range is page from - to ------
        If PrintDocument1.PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
            If papernotype = 0 Then
                ' The start is one page before FromPage: FromPage 3 gives pageno 2, and PrintPage
                ' then draws page 3.
                pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
            End If
            If papernotype = 1 Then
                ' Int(n / 2) * 2 = n is an even test. With papernotype 1, an even FromPage 4 gives
                ' pageno 4 and the first drawn page is 6; an odd 3 gives 2, so page 4 is drawn.
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage
                Else
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            If papernotype = 2 Then
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    ' With papernotype 2, FromPage 4 gives pageno 2 and FromPage 3 also gives 2,
                    ' so page 4 is drawn either way.
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 2
                Else
                    pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            ' pagemax is capped at ToPage, and pageno is held below pagemax, so at least one page
            ' is still drawn.
            If PrintDocument1.PrinterSettings.ToPage < pagemax Then
                pagemax = PrintDocument1.PrinterSettings.ToPage
            End If
            If pageno > pagemax - 1 Then
                pageno = pagemax - 1
            End If
        End If

    End Sub
    ''' <summary>
    ''' Draws linemax lines of prline for the current page, starting at index i + (pageno - 1) *
    ''' linemax. With linemax 50, page 3 draws prline(101) to prline(150). Each line sits i
    ''' font-heights below the top margin, so the first line is one line down.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim i As Integer
        Dim bodyline As String
        Dim x1 As Single
        Dim y1 As Single
        Dim temp_Font As Font
        Dim standard_Font As New Font("細明體", 10)
        Dim low_Font As New Font("細明體", 10, FontStyle.Underline)
        Dim yadd As Single


        temp_Font = standard_Font
        yadd = 0
        x1 = e.MarginBounds.Left
        y1 = e.MarginBounds.Top

        ' The DefaultPageSettings margins overwrite the MarginBounds values read just above, so
        ' the 60/5 margins from BeginPrint decide the position.
        x1 = PrintDocument1.DefaultPageSettings.Margins.Left
        y1 = PrintDocument1.DefaultPageSettings.Margins.Top

        ' For paper types 1 and 2, pageno jumps by two and only that page's lines are drawn. From
        ' pageno 0, the pages drawn are 2, 4, 6 and so on.
        If papernotype = 0 Then
            pageno = pageno + 1
        Else
            pageno = pageno + 2
        End If

        For i = 1 To linemax
            bodyline = prline(i + (pageno - 1) * linemax)

            yadd = y1 + i * temp_Font.GetHeight(e.Graphics)
            e.Graphics.DrawString(bodyline, temp_Font, Brushes.Black, x1, yadd, New StringFormat())
        Next

        If papernotype = 0 Then

            If pageno >= pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True   ' Check for more pages
            End If
        Else
            ' In two-page steps, printing stops once either pageno or the next page reaches
            ' pagemax. With pagemax 5, pageno 4 stops, because 4 + 1 >= 5.
            If pageno >= pagemax Or pageno + 1 >= pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True   ' Check for more pages
            End If
        End If
        standard_Font.Dispose()
        low_Font.Dispose()
    End Sub

    Private Sub PrintPreviewDialog1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.GotFocus
        ' OK stays disabled while the preview is showing, so a second run can't start over it.
        ok_butt.Enabled = False
        PrintPreviewDialog1.Location = New System.Drawing.Point(50, 50)
    End Sub

    ''' <summary>
    ''' Both print objects are disposed and replaced after each preview. Because these fields have
    ''' Handles clauses, the new instances keep the BeginPrint, PrintPage, GotFocus and Closed
    ''' handlers.
    ''' </summary>
    Private Sub PrintPreviewDialog1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Closed
        ok_butt.Enabled = True

        PrintDocument1.Dispose()
        PrintPreviewDialog1.Dispose()
        PrintDocument1 = New System.Drawing.Printing.PrintDocument
        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog

    End Sub

    ''' <summary>
    ''' Every radio button passes its key code to entertotab in the same way.
    ''' </summary>
    Private Sub RadioBut_print1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print1.KeyPress

        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        entertotab(keyascii)
    End Sub

    Private Sub RadioBut_print2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print2.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(keyascii)
    End Sub

    Private Sub RadioBut_print3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print3.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(keyascii)
    End Sub

    Private Sub RadioBut_print4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print4.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(keyascii)
    End Sub

    Private Sub RadioBut_print11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print11.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(keyascii)
    End Sub

    Private Sub RadioBut_print12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print12.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(keyascii)
    End Sub

    Private Sub RadioBut_print13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadioBut_print13.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Call entertotab(keyascii)
    End Sub

    ''' <summary>
    ''' The dialog shares PrintDocument1, so the printer and page range chosen here land in
    ''' PrintDocument1.PrinterSettings, which BeginPrint reads. The range is reset to all pages
    ''' before showing, and zero page bounds become 1.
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
