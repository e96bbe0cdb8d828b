''' <summary>
''' Converts dates and times to and from text using fixed year-first and 24-hour patterns, and
''' returns the datenull constant instead of raising on any error. FormatDate and FormatTime rewrite
''' the caller's variable through ByRef, while the "2" functions return the text. Formatdate3 parses
''' compact digit strings into a Date and clamps out-of-range days.
''' </summary>
Module date1
    Public tempdate As Date
    Public temptime As Date
    Public Const datenull As String = "#01/01/1901 12:00:00 AM#"
    Public Sub FormatDate(ByRef InputDate As Date)
        On Error GoTo e
        ' Format produces text, which is converted back into the Date parameter by this
        ' assignment.
        InputDate = Format(InputDate, "yyyy/MM/dd")
        Exit Sub
e:
        InputDate = datenull
    End Sub
    Public Sub FormatTime(ByRef InputTime As Date)
        On Error GoTo e
        InputTime = Format(InputTime, "HH:mm:ss")
        Exit Sub
e:
        InputTime = datenull
    End Sub
    Public Function Formatdate2(ByVal Inputdate As Date) As String
        On Error GoTo e
        Formatdate2 = Format(Inputdate, "yyyy/MM/dd")
        Exit Function
e:
        Formatdate2 = datenull
    End Function
    ''' <summary>
    ''' The date as year-first text for an SQL literal, whatever the machine's culture.
    ''' </summary>
    Public Function FormatSqlDate(ByVal Inputdate As Date) As String
        FormatSqlDate = Inputdate.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
    End Function
    Public Function FormatTime2(ByVal InputTime As Date) As String
        On Error GoTo e
        FormatTime2 = Format(InputTime, "HH:mm:ss")
        Exit Function
e:
        FormatTime2 = datenull
    End Function
    Public Function Formatdate3(ByVal Inputdatestr As String) As Date
        Dim ma, mm As String
        Dim t As String = ""

        On Error GoTo e

        ' Removing dashes and slashes lets "2024-04-31", "2024/04/31" and "20240431" all reach the
        ' same 8-digit branch.
        Inputdatestr = Inputdatestr.Replace("-", "")
        Inputdatestr = Inputdatestr.Replace("/", "")

        ' A 6-digit string is read as yyMMdd with the century fixed at 20, so "240431" means 2024.
        If Inputdatestr.Length = 6 Then
            t = "20" & Inputdatestr.Substring(0, 2)
            mm = Inputdatestr.Substring(2, 2)
            ma = Inputdatestr.Substring(4, 2)
        End If
        If Inputdatestr.Length = 8 Then
            t = Inputdatestr.Substring(0, 4)
            mm = Inputdatestr.Substring(4, 2)
            ma = Inputdatestr.Substring(6, 2)
        End If

        ' Any other length leaves t empty, so control falls through to e and datenull is returned.
        If t = "" Then

        Else
            ' A month above 12 is rejected rather than clamped, and non-digit text makes CInt
            ' throw, which also lands at e.
            If CInt(mm) > 12 Then GoTo e
            ' Days are clamped to the month's last day, so "20240431" gives April 30, 2024 instead
            ' of an error.
            If CInt(mm) = 1 Or CInt(mm) = 3 Or CInt(mm) = 5 Or CInt(mm) = 7 Or CInt(mm) = 8 Or CInt(mm) = 10 Or CInt(mm) = 12 Then
                If CInt(ma) > 31 Then
                    ma = "31"
                End If
            End If
            If CInt(mm) = 4 Or CInt(mm) = 6 Or CInt(mm) = 9 Or CInt(mm) = 11 Then
                If CInt(ma) > 30 Then
                    ma = "30"
                End If
            End If
            If CInt(mm) = 2 Then
                ' For example, "250230" becomes 2025, not a leap year, so day 30 is cut to 28.
                If Not Date.IsLeapYear(CInt(t)) Then
                    If CInt(ma) > 28 Then ma = "28"
                Else
                    If CInt(ma) > 29 Then ma = "29"
                End If
            End If

            Dim s2 As String
            s2 = mm & "/" & ma & "/" & t
            Dim newdate As Date
            ' A month or day of zero still reaches this line and makes the Date constructor throw,
            ' ending at e.
            newdate = New Date(CInt(t), CInt(mm), CInt(ma))
            Formatdate3 = newdate
            Exit Function
        End If
e:
        Formatdate3 = datenull


    End Function

End Module
