''' <summary>
''' Collects report lines in a shared in-memory buffer, appends the user header block each time the
''' line count reaches a multiple of linemax, and provides helpers that count characters whose Asc
''' value is negative as two display columns. printinit must run first to reset the counters, page
''' settings and both arrays. prlineRtn then appends lines and calls userheadrtn at each page break,
''' which advances pageno. startprintinit derives the page count from the filled buffer, and
''' writeprtxt writes the buffer to a text file.
''' </summary>
Module print1

    Public Const userheadmax = 20 'ヘッダーの行数 必要に応じて変更する
    Public Const prlinemax = 1000000 '印刷行の最大数
    Public userhead(userheadmax) As String 'ユーザープリント用ヘッダー
    ''' <summary>
    ''' Both arrays are filled from index 1, so index 0 is never used.
    ''' </summary>
    Public prline(prlinemax) As String '印刷行エリア
    Public linectr As Integer
    Public linemax As Integer
    Public pagemax As Integer
    Public pagewidth As Integer
    Public pageno As Integer
    Public papersize As String
    Public papernotype As Integer = 0

    'メモリーエリアの初期化印刷プリント処理（使用しない）
    Public Sub startprintinit()
        ' Pages are counted with floating division. For example, 130 lines at 60 per page gives
        ' 2.17, Int makes it 2, and adding 1 gives 3.
        pagemax = Int(linectr / linemax) + 1
        If papernotype = 0 Or papernotype = 2 Then
            pageno = 0
        Else
            pageno = -1
        End If

    End Sub
    'メモリーエリアの初期化印刷プログラム用
    Public Sub printinit()
        linectr = 0
        linemax = 60
        pagewidth = 110
        pageno = 0
        For i As Integer = 1 To userheadmax
            userhead(i) = ""
        Next
        For i As Integer = 1 To prlinemax
            prline(i) = ""
        Next
    End Sub

    'ユーザーペーパーヘッダー表示のサブルーチン
    Public Sub userheadrtn()

        ' pageno is advanced before the headers are copied, so &pnum shows the new page number.
        pageno = pageno + 1
        For i As Integer = 1 To userheadmax
            If userhead(i) <> "" Then
                linectr = linectr + 1
                If userhead(i).IndexOf("&pnum") >= 0 Then
                    ' pageno is converted to text implicitly, so with pageno 2, "Page &pnum"
                    ' becomes "Page 2".
                    Dim al As String = userhead(i).Replace("&pnum", pageno)
                    prline(linectr) = al
                Else
                    prline(linectr) = userhead(i)
                End If

            End If
        Next
    End Sub

    '印字データ作成処理
    Public Sub prlineRtn(ByVal line1 As String)

        linectr = linectr + 1
        ' The counter still grows past the limit, so extra lines are dropped and linectr can
        ' exceed prlinemax. That is why writeprtxt caps its loop.
        If lineCtr > prlinemax Then
            Exit Sub
        End If

        prline(linectr) = line1
        'Ｌｉｎｅｍａｘに-1 を設定するとペーパーのヘッダー処理は行われない
        If linemax <> -1 AndAlso (linectr Mod linemax) = 0 Then userheadrtn()

    End Sub


    'テキストファイル作成処理（使用しない）
    Public Sub writeprtxt(ByVal pgm As String)
        Dim i, j As Integer

        j = FreeFile()
        ' The old file is deleted first, so Append mode starts from an empty file and holds only
        ' the current buffer.
        If Dir(dbPath1 & "txt\" & Trim(pgm)) <> "" Then
            Kill(dbPath1 & "txt\" & Trim(pgm))
        End If

        FileOpen(j, dbPath1 & "txt\" & Trim(pgm), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
        For i = 1 To Math.Min(linectr, prlinemax)
            PrintLine(j, prline(i))
        Next
        FileClose(j)
    End Sub
    '文字エクトラクト（日本語対応）
    Public Function MidC(ByVal Str1 As String, ByVal No1 As Integer, ByVal No2 As Integer) As String
        Dim temp, TempChar As String
        Dim i, iLen As Integer

        temp = ""
        If No2 = -1 Then
            No2 = Str1.Length
        End If

        If No1 <= 0 Then
            No1 = 1
        End If


        ' No1 and No2 are display columns and iLen is the end position. Each wide character seen
        ' pulls both the end position and, if it is at or before the start, the start back by one.
        ' For example, "あいab" with 3 and 2 gives "い".
        iLen = No1 + No2 - 1
        i = 1
        Do While i <= iLen
            TempChar = Mid(Str1, i, 1)
            If TempChar <> "" Then
                If Asc(TempChar) < 0 Then
                    iLen = iLen - 1
                    If i <= No1 Then
                        No1 = No1 - 1
                    End If
                End If
                If i >= No1 Then
                    temp = temp & TempChar
                End If
            End If
            i = i + 1
        Loop
        MidC = temp
    End Function


    '文字列センタリング処理
    Public Sub CentreStr(ByRef Str1 As String)
        Dim TempChar As String
        Dim i, iLen, CharCtr As Integer

        iLen = Len(Str1)
        CharCtr = 0
        For i = 1 To iLen
            TempChar = Mid(Str1, i, 1)
            If TempChar <> "" Then
                CharCtr = CharCtr + 1 'ハンカク文字なら1カウント
                If Asc(TempChar) < 0 Then
                    CharCtr = CharCtr + 1 'ゼンカク文字なら2カウント
                End If
            End If
        Next
        ' Space rounds the half to even. For example, width 110 and 15 columns gives 47.5, which
        ' becomes 48. Text wider than pagewidth gets no leading spaces.
        Str1 = Space(Math.Max(0, (pagewidth - CharCtr) / 2)) & Str1
    End Sub

    '文字列フォーマット技法
    Public Function FormatString(ByVal TEMPSTR As String, ByVal JUST As String) As String
        Dim TempChar, TASSTR As String
        Dim STRLEN As Integer
        Dim SOLLEN As Integer
        Dim J As Integer
        Dim Sstring As String

        '  TEMPSTR = 対象の文字列
        '  JUST:   L(LEFT JUSTIFICATION)  + 桁数
        '          R(RIGHT JUSTIFICATION) + 桁数
        '  桁数を整数で示すことで、長さが足りる場合、左詰の場合文字列の後は空白が入る。
        '                           右詰の場合前に不足分の空白文字が加わる。

        Select Case UCase(Microsoft.VisualBasic.Left(JUST, 1))
            Case "L"
                TASSTR = ""
                ' Val reads the digits after the letter. A non-numeric width gives 0, so the
                ' result is empty.
                SOLLEN = Val(Microsoft.VisualBasic.Mid(JUST, 2, 9))

                J = 1
                Do While J <= SOLLEN
                    TempChar = Mid(TEMPSTR, J, 1)
                    If TempChar <> "" Then
                        ' A wide character that would start in the last column is replaced by a
                        ' space so the result does not run one column over. For example, "あb" with
                        ' L4 gives "あb " (four columns).
                        If J = SOLLEN And Asc(TempChar) < 0 Then
                            TASSTR = TASSTR & " "
                        Else
                            TASSTR = TASSTR & TempChar
                        End If
                        If Asc(TempChar) < 0 Then    'ゼンカクなら、個数を1個余分に取る
                            SOLLEN = SOLLEN - 1
                        End If
                    Else
                        TASSTR = TASSTR & " "
                    End If
                    J = J + 1
                Loop
            Case "R"
                TASSTR = ""
                SOLLEN = Val(Mid(JUST, 2, 9))
                ' The text is trimmed before it is measured. Text wider than the requested width
                ' gets no padding and is not cut.
                TEMPSTR = RTrim(TEMPSTR)
                TEMPSTR = LTrim(TEMPSTR)
                STRLEN = 0
                For J = 1 To TEMPSTR.Length
                    TempChar = Mid(TEMPSTR, J, 1)
                    If TempChar <> "" Then
                        If Asc(TempChar) < 0 Then  'ゼンカクなら2文字 
                            STRLEN = STRLEN + 2
                        Else
                            STRLEN = STRLEN + 1
                        End If
                    End If
                Next
                TASSTR = TEMPSTR
                If (SOLLEN - STRLEN) > 0 Then
                    Sstring = New String(" "c, SOLLEN - STRLEN)
                Else
                    Sstring = ""
                End If
                TASSTR = Sstring & TASSTR
            Case Else
                ' An empty or unrecognised JUST returns the input unchanged.
                TASSTR = TEMPSTR
        End Select
        FormatString = TASSTR

    End Function


End Module
