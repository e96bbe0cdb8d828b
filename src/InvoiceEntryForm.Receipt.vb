' Builds receipt text through print1 and paints it onto printed pages, and runs a five-level
' control-break report over the rows of _invoiceHeaderTable. Rpt_MainRtn clears the level keys and
' calls Rpt_init, then for each row reads the key, runs the close (CurrLvN) and reopen (ReiniLvN)
' routines when a key changes, prints the header on the first row and processes the row, and
' finally closes any groups still open. During printing, BeginPrint moves print1.pageno to the
' chosen start page and lowers print1.pagemax to the chosen end page. Each PrintPage call then
' advances pageno, draws one block of print1.linemax lines from print1.prline and decides whether
' another page follows. Closing the preview dialog replaces both print objects with new ones.
Partial Public Class InvoiceEntryForm
    Inherits System.Windows.Forms.Form

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' PrintPage takes these margins as its drawing origin, so zeroing them puts the origin at
        ' the page corner.
        PrintDocument1.DefaultPageSettings.Margins.Top = 0
        PrintDocument1.DefaultPageSettings.Margins.Left = 0

        ' With pageno at 0, the offsets below make PrintPage's own increment land on the first
        ' wanted page. For example, with papernotype 0 and FromPage 3, pageno becomes 2 and the
        ' first PrintPage call raises it to 3.
        If PrintDocument1.PrinterSettings.PrintRange = Drawing.Printing.PrintRange.SomePages Then
            If print1.papernotype = 0 Then
                print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 1
            End If
            If print1.papernotype = 1 Then 'prints both page left and right
                ' This is true only for an even FromPage. For example, with FromPage 4 pageno
                ' rises by 4, but with FromPage 3 it rises by 2.
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage
                Else
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            If print1.papernotype = 2 Then  'prints both page left and right
                ' For papernotype 2, an even FromPage such as 4 adds 2 and an odd one such as 3
                ' also adds 2.
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 2
                Else
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            If PrintDocument1.PrinterSettings.ToPage < print1.pagemax Then
                print1.pagemax = PrintDocument1.PrinterSettings.ToPage
            End If
            ' Keeps the start at most one below pagemax, so the first page drawn is never past the
            ' last one.
            If print1.pageno > print1.pagemax - 1 Then print1.pageno = print1.pagemax - 1
        End If

    End Sub


    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim newFont1, newFont2 As System.Drawing.Font
        Dim txtline As String
        Dim i As Integer
        Dim x, y, yrec As Single
        yrec = 0
        newFont1 = New Font("細明體", 9)
        newFont2 = New Font("細明體", 9, FontStyle.Underline)
        newFont1 = newFont1
        x = e.MarginBounds.Left
        y = e.MarginBounds.Top
        x = PrintDocument1.DefaultPageSettings.Margins.Left
        y = PrintDocument1.DefaultPageSettings.Margins.Top
        ' Dir returns an empty string when the file is missing, so the logo is drawn only if the
        ' file exists. Using disposes the image, which frees the file lock that FromFile holds.
        If Dir(Init1.dbPath1 + "invlogo.jpg") <> "" Then
            Using logo As System.Drawing.Image = System.Drawing.Image.FromFile(Init1.dbPath1 + "invlogo.jpg")
                e.Graphics.DrawImage(logo, x + 100, y + 5)
            End Using
        End If
        ' pageno is raised before the lines are drawn, so it is 1-based while the page is drawn.
        ' Paired layouts step by 2 but still draw a single block of lines.
        If print1.papernotype = 0 Then
            print1.pageno = print1.pageno + 1
        Else
            print1.pageno = print1.pageno + 2
        End If
        Dim lineFormat As New StringFormat
        For i = 1 To print1.linemax
            ' Each page reads its own block of prline. For example, with linemax 999 and pageno 2,
            ' the indices run from 1000 to 1998.
            txtline = print1.prline(i + (print1.pageno - 1) * print1.linemax)
            ' Lines are placed one font height apart, starting one line below the origin.
            yrec = y + i * newFont1.GetHeight(e.Graphics)
            e.Graphics.DrawString(txtline, newFont1, Brushes.Black, x, yrec, lineFormat)
        Next
        lineFormat.Dispose()
        newFont1.Dispose()
        newFont2.Dispose()

        If print1.papernotype = 0 Then
            If print1.pageno >= print1.pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        Else
            ' For paired layouts printing stops as soon as pageno+1 reaches pagemax. For example,
            ' with pagemax 5 the run ends at pageno 4.
            If print1.pageno >= print1.pagemax Or print1.pageno + 1 >= print1.pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        End If

    End Sub
    Private Sub PrintPreviewDialog1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.GotFocus
        PrintPreviewDialog1.Location = New Point(50, 50)
    End Sub

    ''' <summary>
    ''' PrintDocument1 and PrintPreviewDialog1 are bound by Handles, so assigning new instances
    ''' keeps the handlers attached for the next preview.
    ''' </summary>
    Private Sub PrintPreviewDialog1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Closed
        Me.PrintDocument1.Dispose()
        Me.PrintPreviewDialog1.Dispose()
        PrintDocument1 = New System.Drawing.Printing.PrintDocument
        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
    End Sub
    Public Sub Rpt_MainRtn()
        ' An empty saved key marks a level that has no open group yet, so the first change at any
        ' level only opens groups.
        CurrLv5Val = "" : CurrLv4Val = "" : CurrLv3Val = "" : CurrLv2Val = "" : CurrLv1Val = ""
        SaveLv5Val = "" : SaveLv4Val = "" : SaveLv3Val = "" : SaveLv2Val = "" : SaveLv1Val = ""
        GetRecEOF = False
        Rpt_init()

        ' When a key changes at level N, the old groups are closed from level 1 up to N, then
        ' reopened from N down to 1. Saved keys are updated only from level N down. Loop exits
        ' whenever GetRecEOF becomes set after any step.
        For _recordIndex = 0 To RecMax_i
            Rpt_GetCurrRec()
            If GetRecEOF Then Exit For
            If CurrLv5Val <> SaveLv5Val Then
                If SaveLv5Val = "" Then
                    ReiniLv5() : ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                    'are same steps  is intentionaly for different result at later stage
                Else
                    CurrLv1()
                    CurrLv2()
                    CurrLv3()
                    CurrLv4()
                    CurrLv5()
                    ReiniLv5()
                    ReiniLv4()
                    ReiniLv3() : ReiniLv2() : ReiniLv1()
                End If

                SaveLv5Val = CurrLv5Val
                SaveLv4Val = CurrLv4Val
                SaveLv3Val = CurrLv3Val
                SaveLv2Val = CurrLv2Val
                SaveLv1Val = CurrLv1Val
                If GetRecEOF Then Exit For
            ElseIf CurrLv4Val <> SaveLv4Val Then
                If SaveLv4Val = "" Then
                    ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                Else
                    CurrLv1()
                    CurrLv2()
                    CurrLv3()
                    CurrLv4()
                    ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                End If
                SaveLv4Val = CurrLv4Val
                SaveLv3Val = CurrLv3Val
                SaveLv2Val = CurrLv2Val
                SaveLv1Val = CurrLv1Val
                If GetRecEOF Then Exit For
            ElseIf CurrLv3Val <> SaveLv3Val Then
                If SaveLv3Val = "" Then
                    ReiniLv3() : ReiniLv2() : ReiniLv1()
                Else
                    CurrLv1() : CurrLv2() : CurrLv3()
                    ReiniLv3() : ReiniLv2() : ReiniLv1()
                End If
                SaveLv3Val = CurrLv3Val
                SaveLv2Val = CurrLv2Val
                SaveLv1Val = CurrLv1Val
                If GetRecEOF Then Exit For
            ElseIf CurrLv2Val <> SaveLv2Val Then
                If SaveLv2Val = "" Then
                    ReiniLv2() : ReiniLv1()
                Else
                    CurrLv1() : CurrLv2()
                    ReiniLv2() : ReiniLv1()
                End If
                SaveLv2Val = CurrLv2Val
                SaveLv1Val = CurrLv1Val
                If GetRecEOF Then Exit For
            ElseIf CurrLv1Val <> SaveLv1Val Then
                If SaveLv1Val = "" Then
                    ReiniLv1()
                Else
                    CurrLv1()
                    ReiniLv1()
                End If
                SaveLv1Val = CurrLv1Val
                If GetRecEOF Then Exit For
            End If
            ' The header is printed once, after the first record has opened its groups.
            If _recordIndex = 0 Then Rpt_HeaderRtn()
            If GetRecEOF Then Exit For
            Rpt_DataProcess()
            If GetRecEOF Then Exit For
        Next
        ' Each block clears every saved key at or below its own level, so at most one block here
        ' runs. That block closes every group still open, once each, innermost first.
        If SaveLv5Val <> "" Then
            CurrLv1()
            CurrLv2()
            CurrLv3()
            CurrLv4()
            CurrLv5()
            SaveLv1Val = ""
            SaveLv2Val = ""
            SaveLv3Val = ""
            SaveLv4Val = ""
            SaveLv5Val = ""
        End If


        If SaveLv4Val <> "" Then
            CurrLv1()
            CurrLv2()
            CurrLv3()
            CurrLv4()
            SaveLv1Val = ""
            SaveLv2Val = ""
            SaveLv3Val = ""
            SaveLv4Val = ""
        End If

        If SaveLv3Val <> "" Then
            CurrLv1()
            CurrLv2()
            CurrLv3()
            SaveLv1Val = ""
            SaveLv2Val = ""
            SaveLv3Val = ""
        End If

        If SaveLv2Val <> "" Then
            CurrLv1()
            CurrLv2()
            SaveLv1Val = ""
            SaveLv2Val = ""
        End If

        If SaveLv1Val <> "" Then
            CurrLv1()
            SaveLv1Val = ""
        End If
        Rpt_end()
        print1.prlineRtn("")
    End Sub
    Private Sub Rpt_init()
        print1.printinit()

        print1.pagewidth = 40
        ' With linemax 999, PrintPage draws up to 999 lines of prline on each page.
        print1.linemax = 999
        preview = False

    End Sub

    Private Sub Rpt_HeaderRtn()
    End Sub
    Private Sub Rpt_GetCurrRec()
        ' Reads only the level 1 key, taken from column 0 of the current row. A DBNull cell fails
        ' the implicit conversion to String.
        CurrLv1Val = _invoiceHeaderTable.Rows(_recordIndex)(0)
    End Sub


End Class
