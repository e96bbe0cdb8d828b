''' <summary>
''' Test-only: runs one report's Excel export as a user does it (the program's start, the menu, the
''' report, its filters, Excel, OK) in a process of its own, because the export ends the program
''' (End). Arguments: the pgmid, then ControlName=text pairs. Exit code 0 comes from that End.
''' </summary>
Module ReportExport
    <STAThread>
    Sub Main(ByVal args As String())
        startup1()
        Dim menu As New mainfrm2
        menu.Show()
        Dim row = menu.TreeView1.Nodes.Cast(Of TreeNode).SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)) _
            .Select(Function(n) CType(n.Tag, DataRow)).First(Function(r) Trim(r.Item(0)) = args(0))
        menu.openpgm(row)
        Dim report As Form = Application.OpenForms(Application.OpenForms.Count - 1)
        For Each pair As String In args.Skip(1)
            report.Controls.Find(pair.Split("="c)(0), True)(0).Text = pair.Substring(pair.IndexOf("="c) + 1)
        Next
        CType(report.Controls.Find("RadioBut_print4", True)(0), RadioButton).Checked = True
        CType(report.Controls.Find("ok_butt", True)(0), Button).PerformClick()
        Console.WriteLine("The export did not end the program.")
        Environment.Exit(1)
    End Sub
End Module
