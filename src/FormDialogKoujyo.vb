' Implements a modal dialog that turns one shape chosen from the list into a single result row: a
' name, a computed area and a remark. On load the list is filled from the TITLE entries of
' HeronZukei.xml, and each selection reads up to four INPUTn definitions that show, label and
' format the matching text boxes. On OK the validated inputs are stored in msInput, then the
' shape's RESULT1 and RESULT3 templates get plain text substitution while RESULT2 is evaluated by
' a small formula engine. The engine runs tokenise, bracket function arguments, extract the
' assignment target, substitute values, convert to reverse Polish and evaluate, and it keeps named
' results in muVariable for the life of the form. ShowForm must be the entry point, because it
' shows the dialog and then copies the ms fields out to the caller.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class FormDialogKoujyo
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' One named formula result; cAnswer holds the last value assigned to sName and stays 0 until
    ''' SetVariable stores one.
    ''' </summary>
    Private Structure udtVariable
        Dim sName As String
        Dim cAnswer As Decimal
    End Structure

    ''' <summary>
    ''' Numeric input handlers, where slot i-1 belongs to txtInput i; they are created lazily in
    ''' listZukei_SelectedIndexChanged and reused on later selections.
    ''' </summary>
    Private clsTextBoxNumeric(8) As classHandleTextBoxNumeric

    ''' <summary>
    ''' Output cells returned by ShowForm; cmdOK_Click fills ms2, ms3, ms5 and ms6, and ms1 is never
    ''' returned because result1 receives the dialog result instead.
    ''' </summary>
    Private ms1 As String
    Private ms2 As String
    Private ms3 As String
    Private ms4 As String
    Private ms5 As String
    Private ms6 As String

    ''' <summary>
    ''' Error flag for the formula being evaluated; CalcFormula clears it, and it is set on
    ''' unbalanced brackets or on an unknown RPN token, which makes CalcFormula return 0.
    ''' </summary>
    Private mbErrorFormula As Boolean
    ''' <summary>
    ''' Variable table shared by MakeVariable, ConvertConstValue, ConvertConstFomulaString and
    ''' SetVariable; muVariable stays Nothing until the first assignment formula registers a name.
    ''' </summary>
    Private mlVariableCount As Integer
    Private muVariable() As udtVariable
    ''' <summary>
    ''' Numeric text of the four inputs, filled in indices 0 to 3 by cmdOK_Click before any
    ''' substitution reads it.
    ''' </summary>
    Private msInput(4) As String

    ''' <summary>
    ''' Drops the handler references only when the close is not being cancelled, so a cancelled
    ''' close keeps the inputs working.
    ''' </summary>
    Private Sub FormDialogKoujyo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.Cancel = False Then
            Dim i As Short
            For i = 0 To clsTextBoxNumeric.Length - 1
                If Not clsTextBoxNumeric(i) Is Nothing Then
                    clsTextBoxNumeric(i) = Nothing
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Scans keys K1 to K99 and lists only those with a non-empty TITLE; ItemData keeps the key
    ''' number, so gaps in the numbering still map back to the right XML entry.
    ''' </summary>
    Private Sub FormDialogKoujyo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim n As Integer
        Dim s As String

        For n = 1 To 99
            s = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "K" & n.ToString, "TITLE")
            If s.Length > 0 Then
                listZukei.Items.Add(New ClassComboBoxItem(s, n))
            End If
        Next n
        ' Setting the index raises SelectedIndexChanged, which configures the input boxes for the
        ' first shape before the dialog is shown.
        If listZukei.Items.Count > 0 Then
            listZukei.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Blocks until the dialog closes; result1 receives the DialogResult name ("OK" or "Cancel"),
    ''' and the other results are the ms fields as cmdOK_Click left them.
    ''' </summary>
    Friend Sub ShowForm(ByRef result1 As String, ByRef result2 As String, ByRef result3 As String, ByRef result4 As String, ByRef result5 As String, ByRef result6 As String)
        ShowDialog(Parent)
        result1 = DialogResult.ToString
        result2 = ms2
        result3 = ms3
        result4 = ms4
        result5 = ms5
        result6 = ms6
    End Sub
    ''' <summary>
    ''' Fills the cells with column headings: name, total area in square metres, and remarks.
    ''' </summary>
    Private Sub Midasi()
        ms1 = ""
        ms2 = "名称"
        ms3 = ""
        ms4 = ""
        ms5 = "面積合計(㎡)"
        ms6 = "摘要"
    End Sub

    ''' <summary>
    ''' Clears all six cells so the row is blank.
    ''' </summary>
    Private Sub NullGyo()
        ms1 = ""
        ms2 = ""
        ms3 = ""
        ms4 = ""
        ms5 = ""
        ms6 = ""
    End Sub

    ''' <summary>
    ''' Pressing Enter moves focus to the next visible input box after the sender, and to OK when
    ''' none is left.
    ''' </summary>
    Private Sub txtInput1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput4.KeyUp, txtInput3.KeyUp, txtInput2.KeyUp, txtInput1.KeyUp
        Dim myText As System.Windows.Forms.TextBox = TryCast(sender, System.Windows.Forms.TextBox)

        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Dim i As Integer
            If sender.Equals(txtInput1) Then
                i = 1
            ElseIf sender.Equals(txtInput2) Then
                i = 2
            ElseIf sender.Equals(txtInput3) Then
                i = 3
            Else
                i = 4
            End If

            ' Hidden boxes are skipped; for example, Enter in txtInput2 with txtInput3 hidden and
            ' txtInput4 visible tries j=2 (txtInput3, hidden), then j=3 focuses txtInput4, and if
            ' txtInput4 is hidden too, j=4 focuses OK.
            For j As Integer = i To 4
                If j < 4 Then
                    Select Case j
                        Case 1
                            myText = txtInput2
                        Case 2
                            myText = txtInput3
                        Case 3
                            myText = txtInput4
                    End Select
                    If myText.Visible Then
                        myText.Focus()
                        Exit For
                    End If
                Else
                    cmdOK.Focus()
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Validates the visible inputs, evaluates the selected shape's result templates, fills the
    ''' output cells and closes the dialog; with nothing selected it closes with Cancel.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If listZukei.SelectedIndex > -1 Then
            ' Each visible box must hold a value above zero; the checks run in box order and stop
            ' at the first failure, whose label text starts the message asking for a number.
            If txtInput1.Visible Then
                If ThatsNullNum(txtInput1.Text) <= 0 Then
                    MsgBox(lblInput1.Text & "に数値を入力してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Exit Sub
                End If
            End If
            If txtInput2.Visible Then
                If ThatsNullNum(txtInput2.Text) <= 0 Then
                    MsgBox(lblInput2.Text & "に数値を入力してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Exit Sub
                End If
            End If
            If txtInput3.Visible Then
                If ThatsNullNum(txtInput3.Text) <= 0 Then
                    MsgBox(lblInput3.Text & "に数値を入力してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Exit Sub
                End If
            End If
            If txtInput4.Visible Then
                If ThatsNullNum(txtInput4.Text) <= 0 Then
                    MsgBox(lblInput4.Text & "に数値を入力してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Exit Sub
                End If
            End If

            ' All four slots are filled, hidden boxes included, so every $INPUTn placeholder has a
            ' value when substitution runs.
            msInput(0) = ThatsNullNum(txtInput1.Text).ToString
            msInput(1) = ThatsNullNum(txtInput2.Text).ToString
            msInput(2) = ThatsNullNum(txtInput3.Text).ToString
            msInput(3) = ThatsNullNum(txtInput4.Text).ToString

            ' ItemData is the XML key number, not the list position.
            Dim idx As Integer = CType(listZukei.Items(listZukei.SelectedIndex), ClassComboBoxItem).ItemData

            Dim s1 As String, s2 As String, s3 As String
            s1 = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "K" & idx.ToString, "RESULT1")
            s2 = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "K" & idx.ToString, "RESULT2")
            s3 = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "K" & idx.ToString, "RESULT3")

            ' RESULT1 (name) and RESULT3 (remark) only get $INPUTn text replaced, while RESULT2 is
            ' evaluated as a formula and becomes 0 on any error.
            s1 = ReplaceInputValue(s1)
            s2 = CStr(CalcFormula(s2))
            s3 = ReplaceInputValue(s3)

            ' The computed area goes into both ms3 and ms5, and ms1 and ms4 are blanked.
            ms1 = ""
            ms2 = s1
            ms3 = s2
            ms4 = ""
            ms5 = s2
            ms6 = s3
            DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub
    ''' <summary>
    ''' Plain substring replacement of $INPUT1 to $INPUT4 with the stored input values, anywhere in
    ''' the text, with no tokenising.
    ''' </summary>
    Private Function ReplaceInputValue(ByVal s As String) As String
        Dim i As Integer
        For i = 0 To 3
            s = Replace(s, "$INPUT" & (i + 1).ToString, msInput(i))
        Next
        ReplaceInputValue = s
    End Function
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Evaluates one formula and returns its value, or 0 when brackets are unbalanced or any step
    ''' raised an error; for example, "S=$INPUT1*$INPUT2/2" with inputs 6 and 4 becomes tokens 6 * 4
    ''' / 2, then RPN 6 4 * 2 /, so it returns 12 and stores 12 under S.
    ''' </summary>
    Private Function CalcFormula(ByRef sFormula As String) As Decimal
        On Error Resume Next

        Dim sInfix() As String = Nothing
        Dim sRP() As String = Nothing
        Dim sAnswerVariableName As String
        Dim cAnswer As Decimal
        Dim sFomulaCalced As String = ""

        mbErrorFormula = False
        ' Counts brackets by length difference: each removed "(" shortens the string by one, so
        ' for "(a+b" the lengths are 3 and 4, which flags an error.
        If Len(Replace(sFormula, "(", "")) <> Len(Replace(sFormula, ")", "")) Then
            mbErrorFormula = True
        End If

        ' The order matters: brackets are added before MakeVariable strips the "name =" prefix,
        ' and variables are substituted after it, so "S=S*2" reads the previous S.
        GetInfixArray(sFormula, sInfix)
        AddProcBracket(sInfix)
        sAnswerVariableName = MakeVariable(sInfix)
        ConvertConstValue(sInfix)
        ConvertConstFomulaString(sFomulaCalced, sFormula)

        ConvertInfix2RP(sInfix, sRP)
        cAnswer = CalcRPN(sRP)

        SetVariable(sAnswerVariableName, cAnswer)

        ' An error raised anywhere under On Error Resume Next, or the error flag, forces the
        ' result to 0; the variable has already been set to cAnswer by then.
        If Err.Number <> 0 Or mbErrorFormula = True Then
            CalcFormula = 0
            Err.Clear()
        Else
            CalcFormula = cAnswer
        End If


    End Function
    ''' <summary>
    ''' Splits the formula into tokens: numbers (with an optional leading minus), operators
    ''' including two-character comparisons, commas, and every other run of characters as one name
    ''' token; n keeps the previous token's kind between characters.
    ''' </summary>
    Private Sub GetInfixArray(ByVal sIn As String, ByRef sOut() As String)
        On Error Resume Next

        Dim A As String
        Dim i As Integer
        Dim j As Integer
        Dim n As Short
        Dim Buff As String
        Dim C As Integer

        C = 0
        ReDim sOut(0)

        n = 0 'n : 処理状態０：空白、１：数字項目処理中、２：演算子項目処理中、３：その他項目処理中

        For j = 1 To Len(sIn)
            A = Mid(sIn, j, 1)
            Select Case A
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "."
                    n = 1
                Case "=", ")", "+", "-", "*", "/", "(", "<", ">", "^"
                    ' A minus is a sign at the start, after an operator, bracket, comma or "="
                    ' token, and is binary after a number, a name or ")"; for example, "3*-2"
                    ' yields 3, *, -2 and "(a)-2" yields (, a, ), -, 2.
                    If A = "-" Then
                        Select Case n
                            Case 0
                                n = 1
                            Case 1
                                n = 2
                            Case 2
                                If C > 0 Then
                                    ' Only the first character of the previous token is checked,
                                    ' so any token starting with an operator or opening character
                                    ' counts as "after an operator".
                                    Select Case CType(sOut(C - 1).Substring(0, 1), String)
                                        Case "+", "-", "*", "/", "(", "<", ">", "^", ",", "="
                                            n = 1
                                        Case Else
                                            n = 2
                                    End Select
                                Else
                                    n = 1
                                End If
                            Case 3
                                n = 2
                        End Select
                    Else
                        n = 2
                    End If
                Case ","
                    n = 2
                Case Else
                    n = 3
            End Select

            Select Case n
                Case 1 '数字項目
                    ' Gathers the digit and dot run that follows; Buff may begin with a sign.
                    Buff = A
                    For i = j + 1 To Len(sIn)
                        A = Mid(sIn, i, 1)
                        Select Case A
                            Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "."
                                Buff = Buff & A
                            Case Else
                                Exit For
                        End Select
                    Next

                    C = C + 1
                    ReDim Preserve sOut(C - 1)

                    ' A sign with no digits after it, as in "-a", is stored as a plain "-" token.
                    If Buff = "-" Then
                        'マイナスがあった場合
                        sOut(C - 1) = Buff
                        n = 2
                    Else
                        sOut(C - 1) = ThatsNullNum(Buff)
                    End If
                    ' For continues with j = i, the first character that is not part of the
                    ' number; when the number ends the string, i is Len+1 and the scan stops.
                    j = i - 1

                Case 2 '演算子項目
                    Buff = A
                    ' "<" or ">" joins a following "=", ">" or "<" into one token, giving "<=",
                    ' ">=" and "<>"; j skips the second character.
                    If A = "<" Or A = ">" Then
                        If j >= Len(sIn) Then
                        ElseIf Mid(sIn, j + 1, 1) = "=" Or _
                               Mid(sIn, j + 1, 1) = ">" Or _
                               Mid(sIn, j + 1, 1) = "<" Then
                            Buff = Buff & Mid(sIn, j + 1, 1)
                            j = j + 1
                        Else
                        End If
                    End If

                    C = C + 1
                    ReDim Preserve sOut(C - 1)
                    sOut(C - 1) = Buff
                Case 3 'その他項目
                    ' Collects up to the next operator, bracket or comma, so letters, digits, "$"
                    ' and spaces all stay in one token, as in "$INPUT1" or "X1 "; ConvertInfix2RP
                    ' trims the spaces.
                    Buff = A
                    For i = j + 1 To Len(sIn)
                        A = Mid(sIn, i, 1)
                        Select Case A
                            Case "=", ")", "+", "-", "*", "/", "(", ",", "<", ">", "^"
                                Exit For
                            Case Else
                                Buff = Buff & A
                        End Select
                    Next
                    C = C + 1
                    ReDim Preserve sOut(C - 1)
                    sOut(C - 1) = Buff
                    j = i - 1
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Rewrites every ROUND, ROUNDDOWN, ROUNDUP and IF call so that each argument is its own
    ''' bracket group; INT is left as it is.
    ''' </summary>
    Private Sub AddProcBracket(ByRef sIn() As String)
        On Error Resume Next

        Dim i As Integer

        i = 0
        ' The end is re-read on each pass because AddProcBracket2 grows the array; inner calls
        ' come later in the array, so they are rewritten after their outer call.
        Do Until i > sIn.Length - 1
            Select Case sIn(i)
                Case "ROUND", "ROUNDDOWN", "ROUNDUP", "IF"
                    AddProcBracket2(sIn, i + 1)
                Case Else
                    '何もしない
            End Select
            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' lStartCount points at the call's "(", and the call is rewritten so that "ROUND ( a , b )"
    ''' becomes "ROUND ( ( a ) ( b ) )": one "(" is inserted, each top-level comma becomes ") (",
    ''' and one ")" follows the closing bracket.
    ''' </summary>
    Private Sub AddProcBracket2(ByRef sIn() As String, ByVal lStartCount As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim n As Integer

        On Error Resume Next

        ' Grows the array by one and shifts the tail right to open a slot.
        ReDim Preserve sIn(sIn.Length)

        For i = sIn.Length - 1 - 1 To lStartCount Step -1
            sIn(i + 1) = sIn(i)
        Next i
        sIn(lStartCount) = "("

        lStartCount = lStartCount + 1
        i = lStartCount
        Do Until i > sIn.Length - 1
            Select Case sIn(i)
                ' Only commas at depth 1 belong to this call; the comma slot is overwritten by ")"
                ' and the shifted slot by "(", and the inserted "(" is stepped over, so the depth
                ' count is unchanged.
                Case ","
                    If n = 1 Then
                        ReDim Preserve sIn(sIn.Length)
                        For j = sIn.Length - 1 - 1 To i Step -1
                            sIn(j + 1) = sIn(j)
                        Next j
                        sIn(i) = ")"
                        sIn(i + 1) = "("
                        i = i + 1
                    End If
                Case "("
                    n = n + 1
                Case ")"
                    n = n - 1
                    ' The matching ")" of the call gets one extra ")" after it to close the
                    ' wrapper bracket.
                    If n = 0 Then
                        ReDim Preserve sIn(sIn.Length)
                        For j = sIn.Length - 1 - 1 To i Step -1
                            sIn(j + 1) = sIn(j)
                        Next j
                        sIn(i + 1) = ")"
                        i = i + 1
                    End If
            End Select
            ' Stops once the call's own brackets are closed, leaving later tokens untouched.
            If n < 1 Then Exit Do
            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' Returns the assignment target and strips "name =" from the tokens; without an assignment it
    ''' returns the default name "答え", which is never registered here.
    ''' </summary>
    Private Function MakeVariable(ByRef sIn() As String) As String
        On Error Resume Next

        Dim i As Integer
        MakeVariable = "答え"
        ' At least three tokens are needed, with a non-numeric first token followed by "=";
        ' "S","=","3","*","4" leaves "3","*","4" and returns "S".
        If sIn.Length - 1 > 1 Then
            If IsNumeric(sIn(0)) = False And sIn(1) = "=" Then
                MakeVariable = sIn(0)
                For i = 0 To mlVariableCount - 1
                    If muVariable(i).sName = sIn(0) Then
                        Exit For
                    End If
                Next
                If i > mlVariableCount - 1 Then
                    mlVariableCount = mlVariableCount + 1
                    ReDim Preserve muVariable(mlVariableCount - 1)
                    muVariable(mlVariableCount - 1).sName = sIn(0)
                End If
                ' Shifts every token left by two, then cuts off the two leftover slots.
                For i = 0 To sIn.Length - 1 - 2
                    sIn(i) = sIn(i + 2)
                Next i

                ReDim Preserve sIn(sIn.Length - 1 - 2)
            End If
        End If

    End Function

    ''' <summary>
    ''' Replaces whole tokens that exactly match (case-sensitive) $INPUT1 to $INPUT4, $PI or a
    ''' registered variable name with their numeric value.
    ''' </summary>
    Private Sub ConvertConstValue(ByRef sIn() As String)
        'sIn内にある定数を値にreplace
        On Error Resume Next

        Dim i As Integer, j As Integer
        Dim s As String = ""

        i = 0
        Do
            s = "$INPUT" & (i + 1).ToString
            For j = 0 To sIn.Length - 1
                If sIn(j) = s Then
                    sIn(j) = msInput(i)
                End If
            Next

            i = i + 1
        Loop While i <= 3

        ' $PI becomes the Double text of Math.PI.
        For j = 0 To sIn.Length - 1
            If sIn(j) = "$PI" Then
                sIn(j) = Math.PI.ToString
            End If
        Next

        'できた計算式中の変数を置き換える
        For i = 0 To mlVariableCount - 1
            ' A variable that has never been assigned is replaced by 0.
            For j = 0 To sIn.Length - 1
                If sIn(j) = muVariable(i).sName Then
                    sIn(j) = muVariable(i).cAnswer
                End If
            Next j
        Next i

    End Sub
    ''' <summary>
    ''' Builds a readable copy of the formula with names replaced by values, for example
    ''' "S=$INPUT1*2" with input 6 becomes "S = 6*2"; it works on the raw text, not on tokens.
    ''' </summary>
    Private Sub ConvertConstFomulaString(ByRef sFomulaCalced As String, ByVal sFomula As String)
        'sFomula内にある定数を値にreplace
        On Error Resume Next

        Dim s As String = ""
        Dim sTemp As String = ""
        Dim sAnswereName As String = ""

        Dim i As Integer, j As Integer, k As Integer
        Dim sbuff(1) As String


        Dim sName() As String
        Dim sValue() As String
        Dim nConst As Integer = 0
        Dim nLenMax As Integer
        Dim sLeftFormula As String

        ReDim sName(0) : ReDim sValue(0)


        sFomulaCalced = sFomula

        If Len(sFomulaCalced) <= 0 Then
            Exit Sub
        End If

        ' With no registered variable the text is returned unchanged, even if it contains $INPUTn.
        If muVariable Is Nothing Then
            Exit Sub
        End If

        nConst = muVariable.Length
        ReDim sName(nConst - 1)
        ReDim sValue(nConst - 1)

        For i = 0 To muVariable.Length - 1
            sName(i) = muVariable(i).sName
            sValue(i) = CStr(muVariable(i).cAnswer)
        Next i

        '定数名、定数値の配列へ定数を追加する
        For j = 0 To 3
            s = "$INPUT" & (j + 1).ToString
            nConst = nConst + 1
            ReDim Preserve sName(nConst - 1)
            ReDim Preserve sValue(nConst - 1)
            sName(nConst - 1) = s
            sValue(nConst - 1) = msInput(j)
        Next

        '定数名を全て半角に
        For i = 0 To nConst - 1
            ' Names are converted to half-width, so full-width names match their half-width form
            ' in the text.
            sName(i) = StrConv(sName(i), VbStrConv.Narrow)
        Next i

        '式中の定数を置き換え
        ' 等号「＝」より右側の式が不等号「＜＞」より右側の式であれ、等号より左側の部分はそのまま
        nLenMax = 0
        ' The longest name length is used to order the replacements below.
        For i = 0 To nConst - 1
            If nLenMax < Len(sName(i)) Then
                nLenMax = Len(sName(i))
            End If
        Next i

        If nLenMax > 0 Then

            ' The text before the first "=" is kept as-is only when it equals a known name
            ' exactly; otherwise replacement runs over the whole text.
            If InStr(sFomulaCalced, "=") > 0 Then
                sLeftFormula = Split(sFomulaCalced, "=")(0)
                For k = 0 To nConst - 1
                    If sName(k) = sLeftFormula Then
                        Exit For
                    End If
                Next
                If k > nConst - 1 Then
                    sbuff(0) = ""
                    sbuff(1) = sFomulaCalced
                Else
                    sbuff(0) = sLeftFormula
                    sbuff(1) = Mid(sFomulaCalced, InStr(sFomulaCalced, "=") + 1)
                End If
            Else
                sbuff(0) = ""
                sbuff(1) = sFomulaCalced
            End If

            ' Longest names are replaced first, so with variables A and AB the "AB" is replaced
            ' before "A" can corrupt it into "<value>B".
            For i = nLenMax To 1 Step -1
                For j = 0 To nConst - 1
                    If Len(sName(j)) = i Then
                        sbuff(1) = Replace(sbuff(1), sName(j), sValue(j))
                    End If
                Next j
            Next i

            If Len(sbuff(0)) > 0 Then
                sFomulaCalced = sbuff(0) & " = " & sbuff(1)
            Else
                sFomulaCalced = sbuff(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts infix tokens to reverse Polish: operands pass through the stack and are flushed by
    ''' the next operator because of their priority of 99, while function names wait in sArgs until
    ''' their closing bracket; "3 + 4 * 5" gives 3 4 5 * +.
    ''' </summary>
    Private Sub ConvertInfix2RP(ByRef sIn() As String, ByRef sOut() As String)
        On Error Resume Next

        Dim nRPi As Integer
        Dim sStack() As String

        Dim i As Integer
        Dim j As Integer
        Dim s As String
        Dim sPrio As Short
        Dim sStackPrio As Short
        Dim nArgsCount As Integer = 0 'ARG関数の引数をスタックするカウンタ
        Dim sArgs(1, 0) As String

        nRPi = 0
        ReDim sOut(0)

        Dim C As Integer
        ReDim sStack(0)
        C = 0

        For i = 0 To sIn.Length - 1
            s = Trim(sIn(i))
            If Len(s) > 0 Then
                If C > 0 Then
                    sPrio = GetRBPriority(s)
                    sStackPrio = GetRBPriority(sStack(C - 1))
                    ' Pops while the incoming priority is less than or equal to the top's,
                    ' stopping at "(", so equal operators including "^" associate left: a - b - c
                    ' gives a b - c -. Popped brackets are discarded.
                    Do While sStack(C - 1) <> "(" And sPrio <= sStackPrio
                        If sStack(C - 1) <> "(" And sStack(C - 1) <> ")" Then
                            nRPi = nRPi + 1
                            ReDim Preserve sOut(nRPi - 1)
                            sOut(nRPi - 1) = sStack(C - 1)
                        End If
                        C = C - 1
                        If C <= 0 Then
                            Exit Do
                        End If
                        ReDim Preserve sStack(C - 1)
                        sStackPrio = GetRBPriority(sStack(C - 1))
                    Loop
                End If

                '最後のＩＮＤＥＸは関数の引数の終わりの「）」である可能性が高い
                For j = 0 To nArgsCount - 1
                    ' Each pending function tracks its bracket depth; when the depth returns to 0,
                    ' after its arguments have already been output, its name is emitted. "ROUND (
                    ' ( a ) ( b ) )" gives a b ROUND.
                    If Len(sArgs(0, j)) > 0 Then
                        If s = "(" Then
                            sArgs(1, j) = sArgs(1, j) + 1
                        ElseIf s = ")" Then
                            sArgs(1, j) = sArgs(1, j) - 1
                        End If
                        If sArgs(1, j) <= 0 Then
                            nRPi = nRPi + 1
                            ReDim Preserve sOut(nRPi - 1)
                            sOut(nRPi - 1) = sArgs(0, j)
                            sArgs(0, j) = ""
                        End If
                    End If
                Next j
                ' Function names never go on the stack; a depth of "0" is stored as text and
                ' changed through implicit numeric conversion.
                Select Case UCase(s)
                    Case "INT", "ROUNDDOWN", "ROUNDUP", "ROUND", "IF"
                        nArgsCount = nArgsCount + 1
                        ReDim Preserve sArgs(1, nArgsCount - 1)
                        sArgs(0, nArgsCount - 1) = s
                        sArgs(1, nArgsCount - 1) = "0"
                    Case Else
                        ' A ")" only drops the "(" that the pop loop stopped at; everything above
                        ' it has already been output.
                        If UCase(s) <> ")" Then
                            C = C + 1
                            ReDim Preserve sStack(C - 1)
                            sStack(C - 1) = s
                        Else
                            C = C - 1
                            If C > 0 Then
                                ReDim Preserve sStack(C - 1)
                            End If
                        End If
                End Select
            End If
        Next i

        ' Flushes the remaining operators from top to bottom, discarding any brackets.
        Do Until C = 0
            If sStack(C - 1) <> "(" And sStack(C - 1) <> ")" Then
                nRPi = nRPi + 1
                ReDim Preserve sOut(nRPi + 1 - 1)
                sOut(nRPi - 1) = sStack(C - 1)
            End If

            C = C - 1
            If C < 1 Then
                Exit Sub
            Else
                ReDim Preserve sStack(C - 1)
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Higher numbers bind tighter; "=" is lowest so comparisons in IF conditions apply last, and
    ''' unknown tokens (numbers, names) get 99.
    ''' </summary>
    Private Function GetRBPriority(ByVal s As String) As Short
        On Error Resume Next

        Select Case UCase(Trim(s))
            Case "="
                GetRBPriority = 0
            Case ")"
                GetRBPriority = 10
            Case "OR"
                GetRBPriority = 11
            Case "AND"
                GetRBPriority = 14
            Case "<>"
                GetRBPriority = 15
            Case "<"
                GetRBPriority = 16
            Case ">"
                GetRBPriority = 16
            Case ">="
                GetRBPriority = 16
            Case "<="
                GetRBPriority = 16
            Case "+"
                GetRBPriority = 20
            Case "-"
                GetRBPriority = 20
            Case "*"
                GetRBPriority = 30
            Case "/"
                GetRBPriority = 30
            Case "^"
                GetRBPriority = 32
            Case "("
                GetRBPriority = 40
            Case "INT"
                GetRBPriority = 50
            Case "ROUNDDOWN"
                GetRBPriority = 50
            Case "ROUNDUP"
                GetRBPriority = 50
            Case "ROUND"
                GetRBPriority = 50
            Case "IF"
                GetRBPriority = 50
            Case Else
                GetRBPriority = 99
        End Select
    End Function
    ''' <summary>
    ''' Evaluates reverse Polish using a string stack where C is the logical depth; each binary
    ''' operator combines the top two values into slot C-2. For "3 4 5 * +": 5*4 gives 20, then 3+20
    ''' gives 23.
    ''' </summary>
    Private Function CalcRPN(ByRef sT() As String) As Decimal
        On Error Resume Next
        Dim sStack() As String

        Dim i As Integer
        Dim n As Decimal
        Dim Q As String
        Dim C As Integer

        ReDim sStack(0) '←計算スタック。最終的に１個になる。

        C = 0
        For i = 0 To sT.Length - 1
            If Len(sT(i)) > 0 Then
                ' Numeric tokens are pushed as text; any other token must be an operator or
                ' function.
                If IsNumeric(sT(i)) Then
                    n = ThatsNullNum(sT(i))
                    C = C + 1
                    ReDim Preserve sStack(C - 1)
                    sStack(C - 1) = sT(i)
                Else
                    Q = UCase(Trim(sT(i)))
                    Select Case Q
                        Case "/"
                            ' Division by zero gives 0 instead of raising an error.
                            If C - 2 >= 0 Then
                                If ThatsNullNum(sStack(C - 1)) <> 0 Then
                                    sStack(C - 2) = ThatsNullNum(sStack(C - 2)) / ThatsNullNum(sStack(C - 1))
                                Else
                                    sStack(C - 2) = 0
                                End If
                                C = C - 1
                            Else
                                Exit For
                            End If
                        Case "*"
                            If C - 2 >= 0 Then
                                sStack(C - 2) = CStr(ThatsNullNum(sStack(C - 2)) * ThatsNullNum(sStack(C - 1)))
                                C = C - 1
                            Else
                                Exit For
                            End If
                        Case "-"
                            If C - 2 >= 0 Then
                                sStack(C - 2) = ThatsNullNum(sStack(C - 2)) - ThatsNullNum(sStack(C - 1))
                                C = C - 1
                            Else
                                Exit For
                            End If
                        Case "+"
                            If C - 2 >= 0 Then
                                sStack(C - 2) = CStr(ThatsNullNum(sStack(C - 2)) + ThatsNullNum(sStack(C - 1)))
                                C = C - 1
                            Else
                                Exit For
                            End If
                        Case "^"
                            If C - 2 >= 0 Then
                                ' Zero raised to a negative power gives 0; otherwise Math.Pow is
                                ' used.
                                If Not (ThatsNullNum(sStack(C - 2)) = 0 And ThatsNullNum(sStack(C - 1)) < 0) Then
                                    sStack(C - 2) = Math.Pow(ThatsNullNum(sStack(C - 2)), ThatsNullNum(sStack(C - 1)))
                                Else
                                    sStack(C - 2) = 0
                                End If
                                C = C - 1
                            Else
                                Exit For
                            End If
                        ' Comparisons give -1 for true and 0 for false, which IF treats as
                        ' non-zero and zero.
                        Case "="
                            If C - 2 >= 0 Then
                                If ThatsNullNum(sStack(C - 2)) = ThatsNullNum(sStack(C - 1)) Then
                                    sStack(C - 2) = "-1"
                                Else
                                    sStack(C - 2) = "0"
                                End If
                                C = C - 1
                            Else
                                Exit For
                            End If
                        Case "<"
                            If C - 2 >= 0 Then
                                If CBool(ThatsNullNum(ThatsNullNum(sStack(C - 2)) < ThatsNullNum(sStack(C - 1)))) Then
                                    sStack(C - 2) = "-1"
                                Else
                                    sStack(C - 2) = "0"
                                End If
                                C = C - 1
                            Else
                                Exit For
                            End If
                        Case "<="
                            If C - 2 >= 0 Then
                                If CBool(ThatsNullNum(ThatsNullNum(sStack(C - 2)) <= ThatsNullNum(sStack(C - 1)))) Then
                                    sStack(C - 2) = "-1"
                                Else
                                    sStack(C - 2) = "0"
                                End If
                                C = C - 1
                            Else
                                Exit For
                            End If
                        Case ">"
                            If C - 2 >= 0 Then
                                If CBool(ThatsNullNum(ThatsNullNum(sStack(C - 2)) > ThatsNullNum(sStack(C - 1)))) Then
                                    sStack(C - 2) = "-1"
                                Else
                                    sStack(C - 2) = "0"
                                End If
                                C = C - 1
                            Else
                                Exit For
                            End If
                        Case ">="
                            If C - 2 >= 0 Then
                                If CBool(ThatsNullNum(ThatsNullNum(sStack(C - 2)) >= ThatsNullNum(sStack(C - 1)))) Then
                                    sStack(C - 2) = "-1"
                                Else
                                    sStack(C - 2) = "0"
                                End If
                                C = C - 1
                            Else
                                Exit For
                            End If
                        ' INT replaces the top value in place with VB Int, which rounds toward
                        ' negative infinity (-2.5 gives -3).
                        Case "INT"
                            If C - 1 >= 0 Then
                                sStack(C - 1) = VB.Int(ThatsNullNum(sStack(C - 1)))
                            Else
                                Exit For
                            End If
                        Case "ROUND"
                            If C - 2 >= 0 Then
                                sStack(C - 2) = Round(CDbl(ThatsNullNum(sStack(C - 2))), ThatsNullInt(sStack(C - 1)))
                                C = C - 1
                            Else
                                Exit For
                            End If
                        Case "ROUNDDOWN"
                            If C - 2 >= 0 Then
                                sStack(C - 2) = RoundDown(CDbl(ThatsNullNum(sStack(C - 2))), ThatsNullInt(sStack(C - 1)))
                                C = C - 1
                            Else
                                Exit For
                            End If
                        Case "ROUNDUP"
                            If C - 2 >= 0 Then
                                sStack(C - 2) = RoundUp(CDbl(ThatsNullNum(sStack(C - 2))), ThatsNullInt(sStack(C - 1)))
                                C = C - 1
                            Else
                                Exit For
                            End If
                        ' IF takes condition, then-value and else-value from the three top slots
                        ' and leaves one value.
                        Case "IF"
                            If C - 3 >= 0 Then
                                sStack(C - 3) = IIf(ThatsNullNum(sStack(C - 3)) <> 0, ThatsNullNum(sStack(C - 2)), ThatsNullNum(sStack(C - 1)))
                                C = C - 2
                            Else
                                Exit For
                            End If
                        Case "<>"
                            If C - 2 >= 0 Then
                                If ThatsNullNum(sStack(C - 2)) <> ThatsNullNum(sStack(C - 1)) Then
                                    sStack(C - 2) = "-1"
                                Else
                                    sStack(C - 2) = "0"
                                End If
                                C = C - 1
                            Else
                                Exit For
                            End If
                        ' Any unrecognised token sets the error flag and stops evaluation.
                        Case Else
                            mbErrorFormula = True
                            Exit For
                    End Select
                End If
            End If
        Next i

        ' When the loop completed, the top of the stack is the result; an early exit (too few
        ' operands or an unknown token) returns 0.
        If i > sT.Length - 1 Then
            CalcRPN = ThatsNullNum(sStack(C - 1))
        Else
            CalcRPN = 0
        End If

    End Function

    ''' <summary>
    ''' Stores the value only when the name is already in the table, so a result under the
    ''' unregistered default name is not kept.
    ''' </summary>
    Private Sub SetVariable(ByRef sAnswerVariableName As String, ByVal cAnswer As Decimal)
        On Error Resume Next
        Dim i As Integer
        For i = 0 To mlVariableCount - 1
            If muVariable(i).sName = sAnswerVariableName Then
                muVariable(i).cAnswer = cAnswer
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Configures the four input rows for the chosen shape from INPUT1 to INPUT4 in HeronZukei.xml,
    ''' where each entry is "label;unit" and an empty entry hides that row.
    ''' </summary>
    Private Sub listZukei_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles listZukei.SelectedIndexChanged
        Dim idx As Integer
        Dim s(3) As String
        Dim myText As System.Windows.Forms.TextBox
        Dim myLabel As System.Windows.Forms.Label
        Dim myLabelUnit As System.Windows.Forms.Label

        If listZukei.SelectedIndex > -1 Then
            idx = CType(listZukei.Items(listZukei.SelectedIndex), ClassComboBoxItem).ItemData
            Dim nMaxWidth As Integer
            For i As Integer = 1 To 4 'インプットは４種類
                s(i - 1) = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "K" & idx.ToString, "INPUT" & i.ToString)
                Select Case i
                    Case 1
                        myText = txtInput1
                        myLabel = lblInput1
                        myLabelUnit = lblInput1Unit
                    Case 2
                        myText = txtInput2
                        myLabel = lblInput2
                        myLabelUnit = lblInput2Unit
                    Case 3
                        myText = txtInput3
                        myLabel = lblInput3
                        myLabelUnit = lblInput3Unit
                    Case Else
                        myText = txtInput4
                        myLabel = lblInput4
                        myLabelUnit = lblInput4Unit
                End Select
                ' A row's box, label and unit are shown only when its INPUT entry is non-empty.
                myText.Visible = s(i - 1).Length > 0
                myLabel.Visible = s(i - 1).Length > 0
                myLabelUnit.Visible = s(i - 1).Length > 0

                If s(i - 1).Length > 0 Then
                    ' Extending the split to two elements gives an empty unit when the entry has
                    ' no ";".
                    Dim buff() As String = s(i - 1).Split(";"c)
                    ReDim Preserve buff(1)
                    myLabel.Text = buff(0)
                    myLabelUnit.Text = buff(1)
                    If nMaxWidth < myLabel.Width Then nMaxWidth = myLabel.Width
                    '単位によってテキストの書式を決める
                    If clsTextBoxNumeric(i - 1) Is Nothing Then
                        clsTextBoxNumeric(i - 1) = New classHandleTextBoxNumeric
                    End If
                    clsTextBoxNumeric(i - 1).SetName((i - 1).ToString)
                    ' The full-width "ｍ" unit passes 2 as the third InitTextBox argument; other
                    ' units pass 0 and cut any existing text to its integer part.
                    If buff(1) = "ｍ" Then
                        clsTextBoxNumeric(i - 1).InitTextBox(myText, 3, 2, False)
                    Else
                        clsTextBoxNumeric(i - 1).InitTextBox(myText, 3, 0, False)
                        If ThatsNull(myText.Text) <> "" Then
                            myText.Text = ThatsNull(VB.Int(ThatsNullNum(myText.Text)))
                        End If
                    End If
                End If

            Next i

            ' All boxes line up 4 pixels right of lblInput1's left edge plus the widest visible
            ' label, and the unit labels sit 2 pixels right of the boxes.
            txtInput1.Left = lblInput1.Left + nMaxWidth + 4
            txtInput2.Left = txtInput1.Left
            txtInput3.Left = txtInput1.Left
            txtInput4.Left = txtInput1.Left

            lblInput1Unit.Left = txtInput1.Left + txtInput1.Width + 2
            lblInput2Unit.Left = lblInput1Unit.Left
            lblInput3Unit.Left = lblInput1Unit.Left
            lblInput4Unit.Left = lblInput1Unit.Left
        End If
    End Sub

End Class
