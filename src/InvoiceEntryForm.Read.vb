' Loads a stored invoice into the form and resets the form for a new invoice. read_rec uses the
' hinv flag to choose the table pair: invd1 and invd2, or invh1 and invh2. It matches rows on
' shopno and the invoice number in textbox(0). It copies header columns into the textbox array
' through the tableno1FldNo map, and line rows into myGridTable through tableno2FldNo, formatting
' each by the dictionary field type. new_butt_Click clears the form through new_rec and fills in
' the current date, the current time and "NEW". Both methods share form state: textleave,
' isPassedDeposit, myGridTable and the button Enabled flags.
Imports MySql.Data.MySqlClient
Partial Public Class InvoiceEntryForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region
#Region "Read record"
    Private Sub read_rec()
        If testPgmLogicOn Then testPgmLogic &= "read_rec | "
        Dim mydatatable As New DataTable
        Dim myrowcount As Integer = 0

        Dim mydatagridTable As New DataTable
        Dim myrowcountGrid As Integer = 0

        If Not hinv Then
            ' get record from invd1
            mydatatable.Clear()
            ' shopno and the invoice number go through MySqlHelper.EscapeString before being
            ' placed inside the quoted literals.
            Dim sqlstatement As String = _
            "SELECT * FROM invd1 where shop = '" & MySqlHelper.EscapeString(shopno) & _
            "' and inv_no = '" & MySqlHelper.EscapeString(Me.textbox(0).Text) & _
            "' order by shop, inv_no "
            opensqldbase(sqlstatement, mydatatable, myrowcount)
        Else
            ' get record from invh1
            mydatatable.Clear()
            Dim sqlstatement As String = _
            "SELECT * FROM invh1 where shop = '" & MySqlHelper.EscapeString(shopno) & _
            "' and inv_no = '" & MySqlHelper.EscapeString(Me.textbox(0).Text) & _
            "' order by shop, inv_no desc "
            ' Only Rows(0) of whichever header query ran is read below, so any further matching
            ' rows are ignored.
            opensqldbase(sqlstatement, mydatatable, myrowcount)
        End If

        ' When no header row matches, the method returns before new_rec, so the form keeps
        ' whatever it showed before.
        If myrowcount = 0 Then ' no record
            Exit Sub
        End If

        textleave = False
        new_rec()
        Me.textbox(7).Text = ""

        ' Sortkey, the date and the user are read by fixed column positions 1 to 3, so they depend
        ' on the table's column order.
        If Not IsDBNull(mydatatable.Rows(0).Item(1)) Then 'Sortkey
            Sortkey = mydatatable.Rows(0).Item(1)
        End If

        If Not IsDBNull(mydatatable.Rows(0).Item(2)) Then 'ADDDATE
            Me.Label80.Text = "更改日期: " & mydatatable.Rows(0).Item(2)
        End If
        If Not IsDBNull(mydatatable.Rows(0).Item(3)) Then 'ADDTIME
            Me.Label81.Text = "更改者: " & mydatatable.Rows(0).Item(3)
        End If

        Dim i1 As Integer
        Dim i As Integer
        ' retrieve from mydatatable to screen
        For i = 0 To tableno1DispfldMax
            ' textleave is False while screen fields 0, 4, 8, 11 and 14 are filled and True for
            ' every other field.
            If i <> 0 Then textleave = True
            If i = 4 Then textleave = False
            If i = 8 Or i = 11 Or i = 14 Then
                textleave = False
            End If
            ' A map value of -1 means the screen field has no table column, so it keeps the value
            ' new_rec left.
            If tableno1FldNo(i) = -1 Then
                Continue For
            End If

            If Not IsDBNull(mydatatable.Rows(0).Item(tableno1FldNo(i))) Then
                ' Type "t" is copied as is. Types "n" and "i" use DfldMask when it is non-empty.
                ' Type "d" goes through Formatdate2, and any other type leaves the box untouched.
                Dim myfldtype As String = DictItem(tableno1).DfldType1(tableno1FldNo(i))
                If myfldtype = "t" Then
                    Me.textbox(i).Text = mydatatable.Rows(0).Item(tableno1FldNo(i))
                ElseIf myfldtype = "n" OrElse myfldtype = "i" Then
                    If DictItem(tableno1).DfldMask(tableno1FldNo(i)) <> "" Then
                        Me.textbox(i).Text = Format(mydatatable.Rows(0).Item(tableno1FldNo(i)), DictItem(tableno1).DfldMask(tableno1FldNo(i)))
                    Else
                        Me.textbox(i).Text = mydatatable.Rows(0).Item(tableno1FldNo(i))
                    End If
                ElseIf myfldtype = "d" Then
                    Dim tempDate As String = Formatdate2(mydatatable.Rows(0).Item(tableno1FldNo(i)))
                    Me.textbox(i).Text = tempDate
                End If
            Else
                Dim myfldtype As String = DictItem(tableno1).DfldType1(tableno1FldNo(i))
                If myfldtype = "n" OrElse myfldtype = "i" Then
                    ' A null numeric column shows as 0, and a null column of any other type shows
                    ' as an empty box.
                    Me.textbox(i).Text = 0
                Else
                    Me.textbox(i).Text = ""
                End If
            End If

        Next

        ' This replaces the loop's text in textbox(2) with the same column formatted by
        ' FormatTime2.
        Dim time2 As String = FormatTime2(mydatatable.Rows(0).Item(tableno1FldNo(2)))
        Me.textbox(2).Text = time2
        isPassedDeposit = False
        ' Example: column 27 holds day 1 and todate1 is day 3, so DateDiff gives 2 and the deposit
        ' counts as passed. On the same day DateDiff gives 0 and the deposit does not count as
        ' passed.
        If isDeposit And Me.textbox(18).Text = "Y" Then

            If DateDiff(DateInterval.Day, mydatatable.Rows(0).Item(27), todate1) > 0 Then
                isPassedDeposit = True
            Else
                isPassedDeposit = False
            End If
        End If

        ' read invoice items
        mydatagridTable.Clear()
        ' The grid is emptied first so that myGridTable.Rows(i1) lines up with source row i1 in
        ' the loop below.
        myGridTable.Clear()
        If Not hinv Then
            Dim sqlstatement1 As String = _
        "SELECT * FROM invd2 where shop = '" & MySqlHelper.EscapeString(shopno) & _
        "' and inv_no = '" & MySqlHelper.EscapeString(Me.textbox(0).Text) & _
        "' order by shop, inv_no, row_seq "
            opensqldbase(sqlstatement1, mydatagridTable, myrowcountGrid)
        Else
            Dim sqlstatement1 As String = _
            "SELECT * FROM invh2 where shop = '" & MySqlHelper.EscapeString(shopno) & _
            "' and inv_no = '" & MySqlHelper.EscapeString(Me.textbox(0).Text) & _
            "' order by shop, inv_no, row_seq "
            opensqldbase(sqlstatement1, mydatagridTable, myrowcountGrid)

        End If



        ' retrieve from mydatagridTable to datagrid
        For i1 = 0 To mydatagridTable.Rows.Count - 1
            ' The empty row is added before it is filled, because the fields are then written
            ' through Rows(i1).
            Dim mynewrow As DataRow = myGridTable.NewRow
            myGridTable.Rows.Add(mynewrow)

            For i = 0 To tableno2DispfldMax
                If tableno2FldNo(i) = -1 Then
                    Continue For
                End If

                If Not IsDBNull(mydatagridTable.Rows(i1).Item(tableno2FldNo(i))) Then
                    Dim myfldtype As String = DictItem(tableno2).DfldType1(tableno2FldNo(i))
                    If myfldtype = "t" Then
                        myGridTable.Rows(i1).Item(i) = mydatagridTable.Rows(i1).Item(tableno2FldNo(i))
                    ElseIf myfldtype = "n" OrElse myfldtype = "i" Then
                        ' Unlike the header loop, the mask applies only to type "n" here, so type
                        ' "i" values are copied raw.
                        If myfldtype = "n" AndAlso DictItem(tableno2).DfldMask(tableno2FldNo(i)) <> "" Then
                            myGridTable.Rows(i1).Item(i) = Format(mydatagridTable.Rows(i1).Item(tableno2FldNo(i)), DictItem(tableno2).DfldMask(tableno2FldNo(i)))
                        Else
                            myGridTable.Rows(i1).Item(i) = mydatagridTable.Rows(i1).Item(tableno2FldNo(i))
                        End If
                    ElseIf myfldtype = "d" Then
                        Dim tempDate As String = Formatdate2(mydatagridTable.Rows(i1).Item(tableno2FldNo(i)))
                        myGridTable.Rows(i1).Item(i) = tempDate
                    End If
                Else
                    Dim myfldtype As String = DictItem(tableno2).DfldType1(tableno2FldNo(i))
                    If myfldtype = "n" OrElse myfldtype = "i" Then
                        myGridTable.Rows(i1).Item(i) = 0
                    Else
                        myGridTable.Rows(i1).Item(i) = ""
                    End If
                End If
            Next
        Next

        ' AcceptChanges marks the loaded rows as unchanged, so later edits stand apart from the
        ' data read from the database.
        myGridTable.AcceptChanges()
        DataGrid1.Refresh()

        'datagrid save use
        Dim tempamt As Double
        calremaindamt(tempamt)

        ' control  menu button enable/disable
        Me.save_butt.Enabled = True
        Me.print_butt.Enabled = True

        ' disable save_butt, new_butt if it is ENQUIRY MODE
        If enquiry = True Then
            Me.new_butt.Enabled = False
            Me.save_butt.Enabled = False
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Does nothing when hinv is set. Otherwise it resets the form to a blank invoice numbered
    ''' "NEW", dated todate1 and timed Now, with rowIndex set to -1.
    ''' </summary>
    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        If testPgmLogicOn Then testPgmLogic &= "new_butt_click | "
        'cancel current invoice & open a new record

        If hinv Then
            Exit Sub
        End If

        Me.status.Text = ""
        Me.new_butt.Enabled = False
        Me.save_butt.Enabled = True
        Me.print_butt.Enabled = False
        ' not allow to browse between invoice: block up/down key
        If invnew Then
            Me.up_butt.Enabled = False
            Me.down_butt.Enabled = False
        Else
            Me.up_butt.Enabled = True
            Me.down_butt.Enabled = True
        End If

        newflag = True
        new_rec()
        rowIndex = -1
        isPassedDeposit = False
        tempdate = todate1
        temptime = Now
        Dim temp As String = Formatdate2(tempdate)
        Me.textbox(1).Text = temp
        temp = FormatTime2(temptime)
        Me.textbox(2).Text = temp
        Me.textbox(0).Text = "NEW"
        ' Clear followed by AcceptChanges leaves the grid empty with no pending row changes.
        myGridTable.Clear()
        myGridTable.AcceptChanges()
        Me.DataGrid1.Refresh()
        Me.DataGrid1.Focus()


    End Sub

End Class
