' Stand-in for SendKeys where Mono's falls short: Mono types "%x" (Alt+x) into the focused control as
' a plain x, so no access key is pressed (keypress1s sends "%s" for F12, the "&s" of a save button).
' Here "%x" presses the access key x on the active form after the current event, as Alt+x does on
' Windows. Mono also delivers the braced key of plain text followed by one key in braces (keypress2s'
' "CASH{Tab}") before the text, so the text is sent first and the braced key after it has arrived
' (queued behind it on the UI thread through an open form, which serves also while Form.ActiveForm
' is empty, as it can be under Xvfb with no window manager).
' Every other key string goes to Mono's SendKeys as it is. Being in the program's namespace, this
' class is found before System.Windows.Forms.SendKeys.
Public Class SendKeys

    Public Shared Sub Send(ByVal text As String)
        Dim active As Form = Form.ActiveForm
        Dim brace As Integer = text.IndexOfAny("+^%~(){}[]".ToCharArray())
        If text.Length = 2 AndAlso text.StartsWith("%") AndAlso active IsNot Nothing Then
            active.BeginInvoke(New MethodInvoker(Sub() PressAccessKey(active, text(1))))
        ElseIf brace > 0 AndAlso text(brace) = "{"c AndAlso text.IndexOf("}"c) = text.Length - 1 AndAlso Application.OpenForms.Count > 0 Then
            System.Windows.Forms.SendKeys.Send(text.Substring(0, brace))
            Application.OpenForms(0).BeginInvoke(New MethodInvoker(Sub() System.Windows.Forms.SendKeys.Send(text.Substring(brace))))
        Else
            System.Windows.Forms.SendKeys.Send(text)
        End If
    End Sub

    Private Shared Function PressAccessKey(ByVal parent As Control, ByVal key As Char) As Boolean
        For Each c As Control In parent.Controls
            If TypeOf c Is IButtonControl AndAlso c.Visible AndAlso c.Enabled AndAlso Control.IsMnemonic(key, c.Text) Then
                CType(c, IButtonControl).PerformClick()
                Return True
            End If
            If PressAccessKey(c, key) Then Return True
        Next
        Return False
    End Function
End Class
