' Stand-in for Visual Basic's Shell where Windows' command interpreter is missing: the program
' writes Windows batch files (backup.bat, restore.bat) and runs them by name with Shell. Declared
' in the program's namespace, this Shell is found before Microsoft.VisualBasic's. A batch file's
' lines run on this machine through /bin/sh: %0..%9 take the arguments, "copy a + b c" joins a and
' b into c, "pause" does nothing, every other line (mysqldump, mysql, their redirections) runs as
' it is. A command line that names no batch file goes to /bin/sh unchanged.
Imports System.IO
Imports System.Text

Public Module ShellStandIn

    Public Function Shell(ByVal PathName As String, Optional ByVal Style As AppWinStyle = AppWinStyle.MinimizedFocus,
                          Optional ByVal Wait As Boolean = False, Optional ByVal Timeout As Integer = -1) As Integer
        Dim args() As String = PathName.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim script As String = PathName
        Dim ext As String = Path.GetExtension(args(0)).ToLower()
        If ext = ".bat" OrElse ext = ".cmd" Then
            Dim sb As New StringBuilder
            For Each line As String In File.ReadAllLines(args(0))
                For i As Integer = 0 To 9
                    line = line.Replace("%" & i, If(i < args.Length, args(i), ""))
                Next
                Dim words() As String = line.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If words.Length = 0 OrElse words(0).ToLower() = "pause" Then Continue For
                If words(0).ToLower() = "copy" Then
                    ' copy a + b c: every name but the last is a source, the last is the target.
                    Dim names() As String = String.Join(" ", words, 1, words.Length - 1).Replace("+", " ").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    line = "cat"
                    For i As Integer = 0 To names.Length - 2
                        line &= " '" & names(i) & "'"
                    Next
                    line &= " > '" & names(names.Length - 1) & "'"
                End If
                sb.AppendLine(line)
            Next
            script = sb.ToString()
        End If
        Dim scriptFile As String = Path.GetTempFileName()
        File.WriteAllText(scriptFile, script)
        Dim p As Process = Process.Start(New ProcessStartInfo("/bin/sh", scriptFile) With {.UseShellExecute = False})
        If Wait AndAlso p.WaitForExit(Timeout) Then
            File.Delete(scriptFile)
            Return 0
        End If
        Return p.Id
    End Function
End Module
