''' <summary>
''' Restricts a WinForms TextBox or ComboBox to signed decimal number entry by handling its events
''' through WithEvents fields. One of the Init methods attaches the control and sets mnType, which
''' decides whether TenKeyOnly reads txt or cbo; while mnType is neither 1 nor 2, TenKeyOnly rejects
''' every key. Each KeyPress goes through TenKeyOnly, which judges the key against the text as it
''' would be with the selection removed, and returns the key code or 0. Enter and DoubleClick select
''' the whole text, and the shared bEnter flag lets the first MouseDown after focus select it again.
''' </summary>
Friend Class classHandleTextBoxNumeric
    Private WithEvents txt As System.Windows.Forms.TextBox
    Private WithEvents cbo As System.Windows.Forms.ComboBox
    Private mnType As Integer
    Private mlDecimalDigits As Integer
    Private mlIntegerDigits As Integer
    Private mbMinus As Boolean
    Private bEnter As Boolean

    Private msName As String

    ''' <summary>
    ''' Assigning the WithEvents field txt connects the Handles txt routines below, and mnType 1
    ''' points TenKeyOnly at the TextBox. An lIntegerDigits of 0 means the integer part has no digit
    ''' limit.
    ''' </summary>
    Friend Sub InitTextBox(ByRef txtTarget As System.Windows.Forms.TextBox, ByVal lIntegerDigits As Integer, ByVal lDecimalDigits As Integer, ByVal bMinus As Boolean)
        On Error Resume Next

        txt = txtTarget
        mnType = 1
        mlIntegerDigits = lIntegerDigits
        mlDecimalDigits = lDecimalDigits
        mbMinus = bMinus

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    ''' <summary>
    ''' ComboBox counterpart of InitTextBox; mnType 2 sends TenKeyOnly to cbo.
    ''' </summary>
    Friend Sub InitComboBox(ByRef cboTarget As System.Windows.Forms.ComboBox, ByVal lIntegerDigits As Integer, ByVal lDecimalDigits As Integer, ByVal bMinus As Boolean)
        On Error Resume Next

        cbo = cboTarget
        mnType = 2
        mlIntegerDigits = lIntegerDigits
        mlDecimalDigits = lDecimalDigits
        mbMinus = bMinus

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Friend Sub SetName(ByVal s As String)
        msName = s
    End Sub

    ''' <summary>
    ''' Five integer digits, four decimal digits and an allowed minus sign apply until an Init
    ''' method replaces them.
    ''' </summary>
    Friend Sub New()
        mlDecimalDigits = 4
        mlIntegerDigits = 5
        mbMinus = True
        msName = ""

        txt = Nothing


        cbo = Nothing
    End Sub
    Private Sub txt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt.DoubleClick
        On Error Resume Next


        txt.SelectAll()

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt.Enter
        On Error Resume Next

        txt.SelectAll()

        ' Marks that focus has just arrived, so the next MouseDown selects all again.
        bEnter = True

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub txt_MouseDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt.MouseDown
        On Error Resume Next

        ' Only the first press after focus entry reselects; once the flag is cleared, later clicks
        ' place the caret normally.
        If bEnter Then
            bEnter = False
            txt.SelectAll()
        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        On Error Resume Next

        KeyAscii = TenKeyOnly(KeyAscii, txt, mlDecimalDigits, mbMinus, mlIntegerDigits)


        If Err.Number <> 0 Then
            Err.Clear()
        End If

        ' A zero result becomes Chr(0), and Handled is set so nothing is inserted.
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub cbo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo.DoubleClick
        On Error Resume Next

        cbo.SelectAll()

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cbo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo.Enter
        On Error Resume Next

        cbo.SelectAll()

        bEnter = True
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cbo_MouseDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo.MouseDown
        On Error Resume Next

        If bEnter Then
            bEnter = False
            cbo.SelectAll()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cbo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbo.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        On Error Resume Next

        KeyAscii = TenKeyOnly(KeyAscii, cbo, mlDecimalDigits, mbMinus, mlIntegerDigits)


        If Err.Number <> 0 Then
            Err.Clear()
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns KeyAscii to accept the key or 0 to refuse it. Unit is the decimal-digit limit,
    ''' nSeisuKeta the integer-digit limit (0 for none) and Minus whether the sign key works. A
    ''' target whose type does not match mnType gets 0.
    ''' </summary>
    Friend Function TenKeyOnly(ByVal KeyAscii As Integer, ByVal objTarget As System.Object, ByVal Unit As Integer, ByVal Minus As Boolean, ByVal nSeisuKeta As Integer) As Integer
        On Error Resume Next
        Dim txt As System.Windows.Forms.TextBox = Nothing
        Dim cbo As System.Windows.Forms.ComboBox = Nothing

        If mnType = 1 Then
            txt = TryCast(objTarget, System.Windows.Forms.TextBox)
            If txt Is Nothing Then Exit Function
        ElseIf mnType = 2 Then
            cbo = TryCast(objTarget, System.Windows.Forms.ComboBox)
            If cbo Is Nothing Then Exit Function
        Else
            Exit Function
        End If

        Dim OLDstr As String
        Dim kaX As Integer
        If mnType = 1 Then
            ' OLDstr is the text with the selection cut out, which is what remains if the key
            ' replaces it; "123.45" with "23" selected gives "1.45".
            OLDstr = Left(txt.Text, txt.SelectionStart) & Mid(txt.Text, txt.SelectionStart + txt.SelectionLength + 1, Len(txt.Text))
        Else
            OLDstr = Left(cbo.Text, cbo.SelectionStart) & Mid(cbo.Text, cbo.SelectionStart + cbo.SelectionLength + 1, Len(cbo.Text))
        End If


        Select Case KeyAscii
            ' Control codes such as backspace (8) pass through unchanged.
            Case 0 To 10
                TenKeyOnly = KeyAscii
            ' A point is accepted only if the remaining text has none and Unit allows decimals.
            Case 46
                kaX = InStr(1, OLDstr, ".")
                If kaX = 0 Then
                    If Unit > 0 Then TenKeyOnly = KeyAscii Else TenKeyOnly = 0
                Else
                    TenKeyOnly = 0
                End If
            Case 48 To 57
                kaX = InStr(1, OLDstr, ".")
                ' kaX becomes the point's 1-based position, or length+1 when there is no point,
                ' which is one past the last integer digit.
                If kaX <= 0 Then kaX = Len(OLDstr) + 1
                Dim nSign As Integer = 0
                If OLDstr.Length > 0 Then
                    If OLDstr.Substring(0, 1) = "-" Then nSign = 1
                End If
                ' Removing the sign makes kaX and cursorPos count digits only; "-12.3" gives InStr
                ' 4, nSign 1 and kaX 3.
                kaX -= nSign

                Dim cursorPos As Integer = If(mnType = 1, txt.SelectionStart, cbo.SelectionStart) - nSign
                ' A caret before the point puts the digit in the integer part, and kaX then equals
                ' the integer-digit count after insertion. With nSeisuKeta 5, four existing digits
                ' (kaX 5) pass and five (kaX 6) are refused.
                If cursorPos < kaX Then
                    If nSeisuKeta = 0 Then
                        TenKeyOnly = KeyAscii
                    Else
                        If nSeisuKeta >= kaX Then
                            TenKeyOnly = KeyAscii
                        Else
                            TenKeyOnly = 0
                        End If
                    End If
                Else
                    ' ks - kaX is the count of decimal digits; for "-12.3" it is 4 - 3 = 1, so
                    ' with Unit 1 a further decimal is refused.
                    Dim ks As Integer = Len(OLDstr) - nSign
                    If ks - kaX >= Unit Then TenKeyOnly = 0 Else TenKeyOnly = KeyAscii
                End If
            Case 45
                ' The minus key toggles a leading sign directly in the control's text and shifts
                ' the caret with it. It then returns 0, so the keystroke itself is never inserted;
                ' with Minus False the key is simply dropped.
                If Minus = True Then
                    If mnType = 1 Then
                        kaX = txt.SelectionStart
                        If Left(txt.Text, 1) = "-" Then
                            txt.Text = Right(txt.Text, Len(txt.Text) - 1)
                            kaX -= 1
                        Else
                            txt.Text = "-" & txt.Text
                            kaX += 1
                        End If
                        ' The caret is restored only when the shifted position is above zero.
                        If kaX > 0 Then txt.SelectionStart = kaX
                    Else
                        kaX = cbo.SelectionStart
                        If Left(cbo.Text, 1) = "-" Then
                            cbo.Text = Right(cbo.Text, Len(cbo.Text) - 1)
                            kaX -= 1
                        Else
                            cbo.Text = "-" & cbo.Text
                            kaX += 1
                        End If
                        If kaX > 0 Then cbo.SelectionStart = kaX
                    End If
                End If

                TenKeyOnly = 0
            Case Else
                TenKeyOnly = 0
        End Select

        ' Digits (the only accepted codes above 46) are refused once the remaining text is longer
        ' than 21 characters, whatever the digit limits.
        If TenKeyOnly > 46 And Len(OLDstr) > 21 Then
            TenKeyOnly = 0
        End If

        ' Any runtime error skipped by On Error Resume Next ends as a rejected key.
        If Err.Number <> 0 Then
            TenKeyOnly = 0
            Err.Clear()
        End If
    End Function

End Class
