' Reprints the shop's daily closing report for one chosen date. The date box defaults to the day
' before todate1. After a Yes confirmation, postprocess reads that day's his_invamt rows for
' shopno, writes the report line by line through prlineRtn and sends it to the printer. The print
' handlers draw the lines held in prline page by page, driven by the shared pageno, pagemax,
' linemax and papernotype values. Both text boxes share one set of routines, and each designer
' handler sets texti first so the shared routine knows which box it serves.
Imports MySql.Data.MySqlClient

Public Class ReprintDailyReportForm

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Set when Enter is pressed or a box validates. It lets LostFocus run the field-leave step
    ''' once, and TextChanged clears it again.
    ''' </summary>
    Private textleave As Boolean
    ''' <summary>
    ''' Index into textbox() of the box whose event is being handled. Every designer handler sets it
    ''' before calling the shared TextBox_ routine.
    ''' </summary>
    Private texti As Integer
    ''' <summary>
    ''' Passed ByRef to TextBox_Validating, which clears it, so as shown the Validating handlers
    ''' never cancel.
    ''' </summary>
    Private texterr As Boolean
    Private textbox(50) As TextBox
    Private ComboBox(50) As ComboBox
    Private printpgmname As String
    Private defaultpaycash As String
    ''' <summary>
    ''' Rounding step for amounts that carry a rate. Load sets it to 10, so such amounts print to
    ''' the nearest 10.
    ''' </summary>
    Private amtpt As Integer

    ''' <summary>
    ''' form_init must run first, because db_init inside it fills textbox(), which the lines below
    ''' use.
    ''' </summary>
    Private Sub dp008_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        form_init()
        If Not PrintDocument1.PrinterSettings.IsValid Then MsgBox("沒有設定印表機")
        tempdate = todate1
        ' The shared tempdate becomes one day before todate1, and Formatdate2 turns it into the
        ' text the box starts with.
        tempdate = DateAdd(DateInterval.Day, -1, tempdate)
        Dim tempstr As String = Formatdate2(tempdate)

        textbox(0).Text = tempstr
        textbox(1).Text = ""

        defaultpaycash = "CASH"
        amtpt = 10
        status.Text = ""
        ' Selecting the whole default lets the first keystroke replace it.
        textbox(0).Focus()
        textbox(0).Select(0, textbox(0).Text.Length)
    End Sub

    ''' <summary>
    ''' When mainmenu is 2, a fresh mainfrm2 is shown as this form closes.
    ''' </summary>
    Private Sub dp008_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If mainmenu = 2 Then
            Dim newmain As mainfrm2
            newmain = New mainfrm2
            newmain.Show()
        End If
    End Sub


    ''' <summary>
    ''' Maps the designer boxes into the array so the shared routines can reach them by texti.
    ''' </summary>
    Private Sub db_init()
        textbox(0) = TextBox0
        textbox(1) = TextBox1
    End Sub

    Private Sub form_init()
        ' Captured before the title is extended, so the print job name and preview title use the
        ' bare form title.
        printpgmname = Me.Text
        Me.Text = coname1 + " , " + DbaseName + " - " + Me.Text
        Me.Text = Me.Text + "  - " + shoptext
        Me.Location = New Point(20, 20)
        Me.WindowState = FormWindowState.Maximized
        ' Status bar and buttons are placed relative to the form height; SizeChanged repeats this
        ' so they follow a resize.
        status.Top = Me.Height - 60
        status.Left = 0
        status.Width = Me.Width
        post_butt.Top = Me.Height - 120
        post_butt.Left = 110
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 350
        db_init()
        Label0.Text = "重印日結日期 :"
    End Sub


    Private Sub or001_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        status.Top = Me.Height - 60
        status.Left = 0
        status.Width = Me.Width
        post_butt.Top = Me.Height - 120
        post_butt.Left = 110
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 350
    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        Me.Close()
    End Sub

    Private Sub post_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles post_butt.Click
        Beep()
        Beep()
        Dim msgstr As String
        msgstr = "是否要重印 " + textbox(0).Text + " 日結 ? "

        ' Yes/No with the second button as default, so Enter alone answers No.
        Dim ans As MsgBoxResult = MsgBox(msgstr, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "日結")
        If ans = MsgBoxResult.Yes Then
            ' Both buttons stay disabled while postprocess runs. Each early exit and the normal
            ' end of postprocess enable them again.
            post_butt.Enabled = False
            exit_butt.Enabled = False
            postprocess()
        End If
    End Sub

    ''' <summary>
    ''' Validates the printer and date, loads the day's rows, and builds the report into the print
    ''' buffer. It then prints directly, because preview is set False below.
    ''' </summary>
    Private Sub postprocess()
        Dim tmp_sold As Int32
        Dim tmp_issue As Double
        Dim tmp_deposit As Double
        Dim tmp_depostamt As Double

        Dim errcnt As Integer = 0
        Dim i As Integer
        Dim preview As Boolean
        Dim tempstr As String
        Dim tempstr2 As String
        Dim shoprec As Integer                  ' mysql read
        Dim shoprec1 As Integer                  ' mysql read
        Dim inprecs As New DataTable()           ' for input of mysql records
        Dim inprecs1 As New DataTable()           ' for input of mysql records
        shoprec = 0
        shoprec1 = 0

        ' With debugon set, errors are not trapped and surface at once; otherwise they go to
        ' errhand.
        If debugon = True Then On Error GoTo 0 Else On Error GoTo errhand

        ' 0 selects the one-page-per-sheet branches in BeginPrint and PrintPage.
        papernotype = 0
        If Not PrintDocument1.PrinterSettings.IsValid Then
            MsgBox("沒有設定印表機")
            post_butt.Enabled = True
            exit_butt.Enabled = True
            Exit Sub
        End If

        If Trim(textbox(0).Text) = "" Then
            post_butt.Enabled = True
            exit_butt.Enabled = True
            Exit Sub
        End If

        ' Unparsable text exits here, so an older tempdate is never reported under it.
        If Not IsDate(textbox(0).Text) Then
            post_butt.Enabled = True
            exit_butt.Enabled = True
            Exit Sub
        End If
        tempdate = CDate(textbox(0).Text)
        temptime = Now
        FormatDate(tempdate)
        FormatTime(temptime)

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        inprecs.Clear()
        Dim tmpstr As String
        ' Rows are ordered by payment_code, so report lines come out in code order.
        tmpstr = "SELECT * FROM his_invamt where shop = '" + shopno + "' and inv_date = '" + CStr(tempdate) + "' order by shop, inv_date, payment_code"
        opensqldbase(tmpstr, inprecs, shoprec)
        If shoprec = 0 Then
            MsgBox("沒有資料記錄, 請再選擇 !!", MsgBoxStyle.Exclamation)
        Else
            Dim dbmax As Integer

            Dim msgstr As String
            dbmax = shoprec - 1
            printinit()
            ' linemax 999 makes PrintPage take up to 999 buffered lines per page, so this report
            ' normally fits on one page.
            pagewidth = 40
            linemax = 999
            preview = False

            msgstr = coname1
            CentreStr(msgstr)
            prlineRtn(msgstr)
            msgstr = coname2
            CentreStr(msgstr)
            prlineRtn(msgstr)
            prlineRtn("")
            If shopadd1 <> "" Then
                msgstr = shopadd1
                CentreStr(msgstr)
                prlineRtn(msgstr)
            End If
            If shopadd2 <> "" Then
                msgstr = shopadd2
                CentreStr(msgstr)
                prlineRtn(msgstr)
            End If
            If shopadd3 <> "" Then
                msgstr = shopadd3
                CentreStr(msgstr)
                prlineRtn(msgstr)
            End If
            msgstr = shoptext
            CentreStr(msgstr)
            prlineRtn(msgstr)
            prlineRtn("")

            msgstr = "日結日期 : " + textbox(0).Text

            prlineRtn(msgstr)

            prlineRtn("")
            prlineRtn("")
            prlineRtn("")
            ' Columns are 20 characters for code and rate, 6 for the count and 11 for the
            ' right-aligned amount, 37 in all, matching the dashes below.
            msgstr = "銷售現金狀況                     金額"
            prlineRtn(msgstr)
            msgstr = "------------------------- -----------"
            prlineRtn(msgstr)
            tmp_depostamt = 0D
            tmp_deposit = 0D

            tmp_issue = 0D
            ' Row columns used: 4 payment code, 5 amount, 6 count, 7 rate.
            For i = 0 To dbmax

                ' The "00" row supplies the count for the total line. It is read before the amount
                ' checks, so it is kept even when its amount is zero.
                If inprecs.Rows(i).Item(4) = "00" Then
                    tmp_sold = inprecs.Rows(i).Item(6)
                End If

                ' Rows with a null or zero amount print nothing and add nothing to tmp_issue.
                If IsDBNull(inprecs.Rows(i).Item(5)) Then
                    Continue For
                End If
                If inprecs.Rows(i).Item(5) = 0 Then
                    Continue For
                End If
                tempstr = inprecs.Rows(i).Item(4)
                ' DEPOSIT is held back for its own line and is not added to the sales total.
                If tempstr = "DEPOSIT" Then
                    tmp_deposit = inprecs.Rows(i).Item(5)
                    tmp_depostamt = inprecs.Rows(i).Item(6)
                Else

                    ' A nonzero rate is shown after the code, e.g. code CARD with rate 0.9 gives
                    ' "CARD 0.9", padded to 20.
                    If inprecs.Rows(i).Item(7) <> 0 Then
                        tempstr2 = Format(inprecs.Rows(i).Item(7), "###,##0.0")
                    Else
                        tempstr2 = ""
                    End If

                    tempstr = Trim(tempstr) + " " + tempstr2
                    tempstr = FormatString(tempstr, "L20")

                    ' The "####" format yields an empty string for a zero count, so the
                    ' parentheses are left off rather than printing "()".
                    tempstr2 = Format(inprecs.Rows(i).Item(6), "####")
                    If Trim(tempstr2) <> "" Then
                        tempstr2 = "(" + Trim(tempstr2) + ")"
                    End If
                    tempstr2 = FormatString(tempstr2, "L6")
                    tempstr += tempstr2

                    If inprecs.Rows(i).Item(7) <> 0 Then
                        ' The rated amount is rounded to the nearest amtpt. E.g. 123.4 × 0.9 =
                        ' 111.06, /10 = 11.106, +0.5 = 11.606, Int gives 11, ×10 = 110. The same
                        ' rounded value goes into tmp_issue, so the total matches the printed
                        ' lines.
                        tempstr2 = Format(Int(((inprecs.Rows(i).Item(5) * inprecs.Rows(i).Item(7) / amtpt) + 0.5)) * amtpt, "#,###,##0.0")
                        tmp_issue += Int(((inprecs.Rows(i).Item(5) * inprecs.Rows(i).Item(7) / amtpt) + 0.5)) * amtpt

                    Else
                        tempstr2 = Format(inprecs.Rows(i).Item(5), "#,###,##0.0")
                        tmp_issue += inprecs.Rows(i).Item(5)
                    End If
                    tempstr2 = FormatString(tempstr2, "R11")
                    tempstr += tempstr2
                    prlineRtn(tempstr)
                End If
            Next

            ' 26 spaces put the dashes under the 11-character amount column.
            tempstr = Space(26) + "-----------"

            prlineRtn(tempstr)

            tempstr = "銷售總額"
            tempstr = FormatString(tempstr, "L20")

            ' tmp_sold stays 0 when no "00" row exists, and its count is then left blank.
            tempstr2 = Format(tmp_sold, "####")
            If Trim(tempstr2) <> "" Then
                tempstr2 = "(" + Trim(tempstr2) + ")"
            End If
            tempstr2 = FormatString(tempstr2, "L6")
            tempstr += tempstr2

            tempstr2 = Format(tmp_issue, "#,###,##0.0")
            tempstr2 = FormatString(tempstr2, "R11")
            tempstr += tempstr2
            prlineRtn(tempstr)

            prlineRtn("")
            ' The deposit line appears only when deposits are enabled and either the deposit
            ' amount or its count is positive.
            If isDeposit = True And (tmp_deposit > 0 Or tmp_depostamt > 0) Then

                tempstr = "DEPOSIT 訂金"
                tempstr = FormatString(tempstr, "L20")

                tempstr2 = Format(tmp_depostamt, "####")
                If Trim(tempstr2) <> "" Then
                    tempstr2 = "(" + Trim(tempstr2) + ")"
                End If
                tempstr2 = FormatString(tempstr2, "L6")
                tempstr += tempstr2

                tempstr2 = Format(tmp_deposit, "#,###,##0.0")
                tempstr2 = FormatString(tempstr2, "R11")
                tempstr += tempstr2
                prlineRtn(tempstr)
                prlineRtn("")
            End If
            prlineRtn("")
            msgstr = "- - 重印日結完成 - -"
            CentreStr(msgstr)
            prlineRtn(msgstr)
            prlineRtn("")
            ' preview True shows a preview instead. Closing the preview also closes this form.
            If preview = True Then
                startprintinit()
                PrintPreviewDialog1.Document = PrintDocument1
                PrintPreviewDialog1.Text = "預覽 - " + printpgmname
                PrintPreviewDialog1.WindowState = FormWindowState.Maximized
                PrintPreviewDialog1.ShowInTaskbar = True
                PrintPreviewDialog1.ShowDialog()
            Else
                ' The buffered lines are sent straight to the printer, and the form closes
                ' afterwards. The cursor and button lines after this still run on the closed form.
                startprintinit()
                PrintDocument1.DocumentName = printpgmname
                PrintDocument1.Print()
                PrintDocument1.Dispose()
                Me.Close()
            End If
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        post_butt.Enabled = True
        exit_butt.Enabled = True
        Exit Sub


' The first error beeps, waits 200 ms and retries the failing statement. errcnt is not reset
' there, so later errors skip the retry.
errhand:

        Beep()
        errcnt += 1
        Sleep(200)
        If errcnt <= 1 Then Resume
        ' For VB errors 75 and 52 (file access), the error is logged and the user is told files
        ' are updating. After the message, the same statement is retried with the counter reset,
        ' so it keeps retrying until it succeeds. Any other error is logged and execution
        ' continues at the next statement.
        If Err.Number = 75 Or Err.Number = 52 Then
            errcnt = 0
            writeerrlog(Me.Name, CStr(Err.Number) + " " + ErrorToString(Err.Number))
            MsgBox(CStr(Err.Number) + " " + ErrorToString(Err.Number) + vbLf + "檔案更新中,請稍候!!!", MsgBoxStyle.Critical)
            Resume
        End If
        writeerrlog(Me.Name, CStr(Err.Number) + " " + ErrorToString(Err.Number))
        Resume Next


    End Sub

    ''' <summary>
    ''' Zeroes the margins. When a page range is chosen, it moves pageno so that PrintPage's first
    ''' increment lands on FromPage, e.g. papernotype 0 and FromPage 3 gives pageno + 2, then 3 on
    ''' the first page.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        PrintDocument1.DefaultPageSettings.Margins.Top = 0
        PrintDocument1.DefaultPageSettings.Margins.Left = 0
        If PrintDocument1.PrinterSettings.PrintRange = Drawing.Printing.PrintRange.SomePages Then
            If papernotype = 0 Then
                pageno = pageno + PrintDocument1.PrinterSettings.FromPage - 1
            End If
            If papernotype = 1 Then
                ' For paired sheets, an even FromPage such as 4 adds 4 and an odd one such as 3
                ' adds 2.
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
            ' pagemax is capped at ToPage, and pageno is kept below pagemax so at least one page
            ' prints.
            If PrintDocument1.PrinterSettings.ToPage < pagemax Then
                pagemax = PrintDocument1.PrinterSettings.ToPage
            End If
            If pageno > pagemax - 1 Then
                pageno = pagemax - 1
            End If
        End If
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' handles the PrintDocument1 printing event and generates the desired printer output

        Dim i As Integer
        Dim prtfont As New System.Drawing.Font("細明體", 9)
        Dim prtfontB As New System.Drawing.Font("細明體", 9, FontStyle.Underline)
        Dim prtformat As New StringFormat
        Dim prtfontH As Font = prtfont
        Dim prstr As String
        Dim ypos As Single = 0
        Dim leftmargin As Single
        Dim topmargin As Single
        leftmargin = ev.MarginBounds.Left
        topmargin = ev.MarginBounds.Top
        ' These overwrite the MarginBounds values with the page settings that BeginPrint set to
        ' zero.
        leftmargin = PrintDocument1.DefaultPageSettings.Margins.Left
        topmargin = PrintDocument1.DefaultPageSettings.Margins.Top

        ' Type 0 advances one logical page per sheet; the other types advance two.
        If papernotype = 0 Then
            pageno = pageno + 1
        Else
            pageno = pageno + 2
        End If
        For i = 1 To linemax
            ' Page n draws buffer lines (n-1)×linemax+1 to n×linemax, e.g. page 1 with linemax 999
            ' draws prline(1) to prline(999).
            prstr = prline(i + (pageno - 1) * linemax)
            ' The first line sits one line height below the top margin, not at the margin itself.
            ypos = topmargin + (i * prtfontH.GetHeight(ev.Graphics))
            ev.Graphics.DrawString(prstr, prtfontH, System.Drawing.Brushes.Black, leftmargin, ypos, prtformat)
        Next

        If papernotype = 0 Then
            If pageno >= pagemax Then
                ev.HasMorePages = False
            Else
                ev.HasMorePages = True
            End If
        Else
            ' For paired types, printing stops when either page of the pair reaches pagemax.
            If pageno >= pagemax Or pageno + 1 >= pagemax Then
                ev.HasMorePages = False
            Else
                ev.HasMorePages = True
            End If
        End If

        ' The fonts and format are created on every page, so they are released on every page;
        ' prtfontH is the same object as prtfont.
        prtformat.Dispose()
        prtfontB.Dispose()
        prtfont.Dispose()
    End Sub

    Private Sub PrintPreviewDialog1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.GotFocus
        PrintPreviewDialog1.Location = New Point(50, 50)
    End Sub

    ''' <summary>
    ''' New document and dialog objects replace the disposed ones before the form closes.
    ''' </summary>
    Private Sub PrintPreviewDialog1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Closed
        PrintDocument1.Dispose()
        PrintPreviewDialog1.Dispose()
        PrintDocument1 = New System.Drawing.Printing.PrintDocument
        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.Close()
    End Sub

    Private Sub TextBox_DoubleClick()

    End Sub

    ''' <summary>
    ''' For the date box, the status bar shows the expected YY/MM/DD entry form.
    ''' </summary>
    Private Sub TextBox_GotFocus()
        textleave = False
        Select Case texti
            Case 0
                status.Text = "日期= YY/MM/DD"

        End Select
    End Sub

    ''' <summary>
    ''' The key name (KeyCode.ToString) is passed to keypress1s.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)

        keypress1s(keypress2)
    End Sub

    ''' <summary>
    ''' checknum4 may rewrite keyascii for the date box. The caller treats 0 as a key to swallow.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByRef keyascii As Int16)

        If keyascii = 13 Then
            textleave = True
        End If
        Select Case texti
            Case 0
                checknum4(keyascii)
        End Select
    End Sub

    ''' <summary>
    ''' The local tempdate hides the shared one, so reformatting the box leaves the shared date
    ''' untouched. The date box text is reparsed by Formatdate3 and rewritten in the Formatdate2
    ''' form that Load uses.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        Dim tempdate As Date


        texterr = False
        textleave = True
        If IsDBNull(textbox(texti).Text) Then Exit Sub
        If textbox(texti).Text = "" Then Exit Sub

        Select Case texti
            Case 0
                tempdate = Formatdate3(textbox(texti).Text)
                textbox(texti).Text = Formatdate2(tempdate)

        End Select
    End Sub

    ''' <summary>
    ''' Runs the leave step only after Enter or validation set textleave.
    ''' </summary>
    Private Sub TextBox_LostFocus()
        If textleave = True Then
            TextBox_TextChanged()
        End If
    End Sub

    ''' <summary>
    ''' Clearing textleave first makes the leave step run once per leave; the date box has no leave
    ''' action.
    ''' </summary>
    Private Sub TextBox_TextChanged()
        If textleave = True Then
            textleave = False
            Select Case texti
                Case 0

            End Select
        End If
    End Sub


#Region " Designer Added Coding "

    ''' <summary>
    ''' Each box's handlers follow one pattern: set texti, then call the shared routine.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        texti = 0
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        texti = 0
        Dim keypress2 As String
        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        Dim keyascii As Short

        texti = 0
        keyascii = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        ' A zero from the shared routine marks the key handled, so it never reaches the box.
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' On cancel, focus stays in the box with its text selected for retyping.
    ''' </summary>
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub
    Private Sub TextBox0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        TextBox_TextChanged()
    End Sub


    ''' <summary>
    ''' Box 1 handlers mirror box 0 with texti 1. The shared routines have no case for index 1, so
    ''' only the Enter flag and key forwarding apply to it.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        texti = 1
        TextBox_DoubleClick()
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        texti = 1
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        texti = 1
        Dim keypress2 As String
        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short

        texti = 1
        keyascii = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        texti = 1
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        texti = 1
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        texti = 1
        TextBox_TextChanged()
    End Sub

#End Region

End Class
