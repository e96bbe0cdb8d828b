Imports MySql.Data.MySqlClient

Module ProgramRoutines

    ''' <summary>
    ''' Flag string read by position: index 0 sets isTrail, 1 isHostServer, 2 isHoldInv and 3
    ''' isDeposit, each only when that character is "1". It must hold a value before checkfeature1
    ''' or checkfeature2 runs, since both read its Length.
    ''' </summary>
    Public cofeature As String
    Public isTrail As Boolean
    Public isHostServer As Boolean
    Public isHoldInv As Boolean
    Public isDeposit As Boolean

    ''' <summary>
    ''' Returns True only when exactly one prd_key row matches, and then PrdKeyCode becomes the
    ''' uppercased column 1 and PrdKeyQty becomes column 4. An empty code returns False and leaves
    ''' both arguments untouched. Any other miss leaves the code uppercased and the quantity 0.
    ''' </summary>
    Public Function CheckBarCode(ByRef PrdKeyCode As String, ByRef PrdKeyQty As Integer) As Boolean
        ' Check bar code input
        Dim prdkeydt As New System.Data.DataTable
        Dim Query1 As String
        Dim rowmax3 As Integer
        Dim rowcount As Integer

        rowcount = 0
        If PrdKeyCode = "" Then
            Return False
        End If
        CheckBarCode = False
        PrdKeyCode = UCase(PrdKeyCode)
        PrdKeyQty = 0

        prdkeydt.Clear()
        ' Backslashes and single quotes are doubled so the code fits inside the quoted literal.
        Query1 = "SELECT * FROM prd_key where prd_key = '" & PrdKeyCode.Replace("\", "\\").Replace("'", "''") & "' order by prd_key "
        Call opensqldbase(Query1, prdkeydt, rowcount)

        rowmax3 = prdkeydt.Rows.Count - 1
        If prdkeydt.Rows.Count = 1 Then
            PrdKeyCode = UCase(prdkeydt.Rows(0).Item(1))
            PrdKeyQty = CInt(prdkeydt.Rows(0).Item(4))
            CheckBarCode = True

        Else

        End If

    End Function

    Public Sub checkfeature1()
        ' setup default
        isTrail = False
        isHostServer = False
        isHoldInv = False
        isDeposit = False

        ' The flags are reset first, so "0101" gives True for isHostServer and isDeposit and False
        ' for the others. Characters past index 3 are ignored, and a shorter string leaves the
        ' missing flags False.
        For ii As Integer = 0 To cofeature.Length - 1
            If cofeature.Substring(ii, 1) = "1" And ii = 0 Then
                isTrail = True
            End If
            If cofeature.Substring(ii, 1) = "1" And ii = 1 Then
                isHostServer = True
            End If
            If cofeature.Substring(ii, 1) = "1" And ii = 2 Then
                isHoldInv = True
            End If
            If cofeature.Substring(ii, 1) = "1" And ii = 3 Then
                isDeposit = True
            End If
        Next
    End Sub

    Public Sub checkfeature2()
        ' setup default
        isTrail = False

        ' Only isTrail is reset and set here; the other three flags keep whatever checkfeature1
        ' last gave them.
        For ii As Integer = 0 To cofeature.Length - 1
            If cofeature.Substring(ii, 1) = "1" And ii = 0 Then
                isTrail = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Quits the spreadsheet application a report started, without asking to save, and empties
    ''' xlObj; a report leaving early calls it. Nothing happens when none was started.
    ''' </summary>
    Public Sub QuitExcel(ByRef xlObj As Object)
        If xlObj IsNot Nothing Then
            xlObj.DisplayAlerts = False
            xlObj.quit()
            xlObj = Nothing
        End If
    End Sub
End Module
