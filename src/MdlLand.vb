''' <summary>
''' Shared helpers for a land-measurement program. Lengths and areas are rounded and formatted from
''' module-level settings: the method comes from gnRoundMethodLine or gnRoundMethodArea and the
''' position from gnRoundPosLine or gnRoundPosArea, with gnRoundPos5cmIndex selecting a 0.05 step.
''' The module also turns null or odd database values into usable numbers, strings and booleans,
''' which the XML setting readers reuse to read and write Root/Section/Key values. Shift_JIS
''' byte-based substring functions, path and process helpers, version lookup and C1FlexGrid
''' clipboard keys round it out. Most routines swallow errors with On Error Resume Next or Try/Catch
''' and return a default or caller-supplied value instead of throwing.
''' </summary>
Module MdlLand


#Region " 丸め "

    '''<summary>
    '''丸め後の文字列を返す
    '''</summary>
    '''<param name="n">対象とする数値</param>
    Friend Function RoundLineText(n As Decimal) As String

        ' If RoundLine throws, Resume Next skips the assignment, so the function returns Nothing
        ' rather than raising.
        On Error Resume Next

        ' The same gnRoundPosLine drives both rounding and the digit count, so the text shows
        ' exactly the rounded digits: for example 3.14159 at position 2 under method 0 becomes
        ' 3.14 and then "3.14".
        RoundLineText = FormatDecimalPlaces(RoundLine(n), gnRoundPosLine)
        If Err.Number <> 0 Then Err.Clear()

    End Function

    '''<summary>
    '''丸め後の文字列を返す
    '''</summary>
    '''<param name="n">対象とする数値</param>
    Friend Function RoundAreaText(n As Decimal) As String

        On Error Resume Next

        ' Mirrors RoundLineText but uses the area method and position, so lengths and areas can
        ' carry different precision.
        RoundAreaText = FormatDecimalPlaces(RoundArea(n), gnRoundPosArea)
        If Err.Number <> 0 Then Err.Clear()

    End Function


    '''<summary>
    '''桁数ありのテキストを返す
    '''</summary>
    '''<param name="cNum">対象とする数値</param>
    '''<param name="nKeta">桁数</param>
    Friend Function FormatDecimalPlaces(cNum As Decimal, nKeta As Integer) As String

        On Error Resume Next

        ' Cases 0 to 3 are tested before gnRoundPos5cmIndex, so the 5 cm case is reached only when
        ' that index lies outside 0 to 3. The patterns pad with zeros, so 1.5 with nKeta = 2 gives
        ' "1.50", and the current culture supplies the decimal separator.
        Select Case nKeta
            Case 0
                FormatDecimalPlaces = ThatsNullNum(cNum).ToString("0")
            Case 1
                FormatDecimalPlaces = ThatsNullNum(cNum).ToString("0.0")
            Case 2
                FormatDecimalPlaces = ThatsNullNum(cNum).ToString("0.00")
            Case 3
                FormatDecimalPlaces = ThatsNullNum(cNum).ToString("0.000")
            ' The 5 cm step always yields a multiple of 0.05, so two decimals show it exactly, for
            ' example 1.25 or 1.30.
            Case gnRoundPos5cmIndex
                FormatDecimalPlaces = ThatsNullNum(cNum).ToString("0.00")
            ' Any other digit count, including negative ones and ones above 3, falls back to four
            ' decimals.
            Case Else
                FormatDecimalPlaces = ThatsNullNum(cNum).ToString("0.0000")
        End Select

        If Err.Number <> 0 Then Err.Clear()

    End Function

    '''<summary>
    '''三角チェックで用いる数量計算
    '''</summary>
    '''<param name="n">対象数値</param>
    Friend Function RoundLine(n As Decimal) As Decimal

        n = Yukosuti(n)

        ' Method 0 rounds half away from zero, 1 floors through RoundDown, and any other value
        ' rounds up through RoundUp. With position 1, the value 2.34 becomes 2.3, 2.3 and 2.4
        ' under these three methods.
        Select Case gnRoundMethodLine
            Case 0
                Return Round(n, gnRoundPosLine)
            Case 1
                Return RoundDown(n, gnRoundPosLine)
            Case Else
                Return RoundUp(n, gnRoundPosLine)
        End Select

    End Function

    '''<summary>
    '''三角チェックで用いる面積計算
    '''</summary>
    '''<param name="n">対象数値</param>
    Friend Function RoundArea(n As Decimal) As Decimal

        n = Yukosuti(n)

        ' Same choice as RoundLine, driven by the area settings, so the two kinds of quantity can
        ' be rounded differently.
        Select Case gnRoundMethodArea
            Case 0
                Return Round(n, gnRoundPosArea)
            Case 1
                Return RoundDown(n, gnRoundPosArea)
            Case Else
                Return RoundUp(n, gnRoundPosArea)
        End Select

    End Function

    '''<summary>
    '''四捨五入
    '''</summary>
    '''<param name="x">丸められる数値</param>
    '''<param name="n">四捨五入する小数位置</param>
    Friend Function Round(x As Double, n As Integer) As Decimal

        ' Any failure leaves the result at the 0 assigned just below.
        On Error Resume Next

        Dim dS As Decimal = 0
        Dim E As Decimal
        Dim cTmp As Decimal

        Round = 0

        ' gnRoundPos5cmIndex is not a real digit position, so it is routed to the 0.05-step branch
        ' instead of being used as a power of ten.
        If n <> gnRoundPos5cmIndex Then
            ' E is 10^n. A negative n gives a fraction, so n = -1 rounds to tens. A power too
            ' small for Decimal becomes 0, and the guard then leaves the result at 0.
            E = ThatsNullNum(Math.Pow(10, n))
            If E <> 0 Then
                ' cTmp holds x shifted left by n places, so the digit to round on sits just after
                ' the decimal point.
                cTmp = x * E
                ' Half away from zero: 2.5 at n = 0 has Fix 2 and fraction 0.5, giving 3, while
                ' 2.4 gives 2.
                If x >= 0 Then
                    If (cTmp - Fix(cTmp)) >= 0.5 Then
                        dS = Fix(cTmp) + 1
                    Else
                        dS = Fix(cTmp)
                    End If
                Else
                    ' The negative branch mirrors the positive one on the absolute fraction: -2.5
                    ' has Fix -2 and |-0.5| = 0.5, giving -3, while -2.4 stays -2.
                    If Math.Abs(cTmp - Fix(cTmp)) >= 0.5 Then
                        dS = Fix(cTmp) - 1
                    Else
                        dS = Fix(cTmp)
                    End If
                End If
                ' Dividing by E undoes the shift, for example 314 / 100 = 3.14.
                Round = dS / E
            End If
        Else
            ' With arguments, Round here is a recursive call; without them it is the return
            ' variable. The value is rounded to 3 places, doubled, rounded to 1 place and halved,
            ' giving the nearest 0.05. For example, 1.234 becomes 2.468, then 2.5, then 1.25, and
            ' 1.28 becomes 2.56, then 2.6, then 1.30.
            Round = Round(x, 3)
            Round = Round(Round * 2, 1)
            Round = Round(Round / 2, 2)
        End If

        If Err.Number <> 0 Then Err.Clear()

    End Function

    '''<summary>
    '''切り上げ
    '''</summary>
    '''<PARAM name="x">丸められる数値</PARAM>
    '''<PARAM name="n">切り上げる小数位置</PARAM>
    Friend Function RoundUp(x As Double, n As Integer) As Decimal

        ' Any failure leaves the result at the 0 assigned below.
        On Error Resume Next

        Dim cS As Decimal
        Dim cT As Decimal

        Dim E As Decimal
        Dim E1 As Decimal
        Dim cTmp As Decimal

        RoundUp = 0

        If n <> gnRoundPos5cmIndex Then
            ' E shifts x left by n places and E1 (10^-n) shifts it back.
            E = ThatsNullNum(Math.Pow(10, n))
            E1 = ThatsNullNum(Math.Pow(1 / 10, n))
            ' Truncating the shifted value and shifting it back shows whether x already has at
            ' most n decimals. If it does, cS equals x and x is returned unchanged, so exact
            ' values are not pushed up a step.
            cTmp = Fix(x * E)
            cS = cTmp * E1
            If cS = x Then
                cT = CDec(x)
            Else
                ' Truncation toward zero is already the ceiling for negatives, so only positives
                ' add one unit. For example, 1.231 at n = 2 becomes (123 + 1) * 0.01 = 1.24, and
                ' -1.231 becomes -123 * 0.01 = -1.23.
                If x < 0 Then
                    cT = Fix(x * E) * E1
                Else
                    cT = (Fix(x * E) + 1) * E1
                End If
            End If
            RoundUp = cT
        Else
            ' The 0.05-step branch is the same as in Round, except the middle step rounds up. For
            ' example, 1.21 becomes 2.42, then 2.5, then 1.25. The outer steps still use Round
            ' half away from zero.
            RoundUp = Round(x, 3)
            RoundUp = RoundUp(RoundUp * 2, 1)
            RoundUp = Round(RoundUp / 2, 2)
        End If

        If Err.Number <> 0 Then Err.Clear()

    End Function

    '''<summary>
    '''切り捨て
    '''</summary>
    '''<param name="x">丸められる数値</param>
    '''<param name="n">切り捨てる小数位置</param>
    Friend Function RoundDown(x As Double, n As Integer) As Decimal

        On Error Resume Next

        Dim cT As Decimal

        RoundDown = 0

        If n <> gnRoundPos5cmIndex Then
            ' The ^ operator works in Double, so the shift is computed in Double before being
            ' stored in Decimal.
            cT = (x * 10 ^ n)
            ' Int floors toward negative infinity, unlike RoundUp's truncation. 1.239 at n = 2
            ' gives 123, then 1.23, and -1.231 gives Int(-123.1) = -124, then -1.24.
            cT = Int(cT)
            cT = cT / (10 ^ n)
            ' If any step above raised an error, such as an overflow when storing into Decimal,
            ' the result is forced to 0.
            If Err.Number <> 0 Then cT = 0
            RoundDown = cT
        Else
            ' The 0.05-step branch floors the doubled value instead. For example, 1.29 becomes
            ' 2.58, then 2.5, then 1.25.
            RoundDown = Round(x, 3)
            RoundDown = RoundDown(RoundDown * 2, 1)
            RoundDown = Round(RoundDown / 2, 2)
        End If

        If Err.Number <> 0 Then Err.Clear()

    End Function

#End Region


#Region "NULL対応関数"

    '''<summary>
    ''' 渡された値がDBNULLの場合ブランクを返す
    '''</summary>
    '''<param name="vValue">判定する値</param>
    '''<returns>判定した値</returns>
    Friend Function ThatsNull(vValue As Object) As String
        ' A ToString that throws also yields "", so callers always receive a string.
        Try
            If vValue Is Nothing OrElse IsDBNull(vValue) Then
                ThatsNull = ""
            Else
                ThatsNull = vValue.ToString()
            End If
        Catch
            ThatsNull = ""
            Err.Clear()
        End Try
    End Function

    '''<summary>
    ''' 渡された値がDBNULLの場合ゼロを返す
    '''</summary>
    '''<param name="vValue">判定する値</param>
    '''<returns>判定した値</returns>
    Friend Function ThatsNullNumDouble(vValue As Object) As Double
        ThatsNullNumDouble = 0.0
        Try
            ' IsNumeric is False for Nothing, DBNull and text such as "abc", so all of these give
            ' 0.0. A numeric value that CDbl still cannot convert falls into the Catch and also
            ' gives 0.0.
            If Not IsNumeric(vValue) Then
                ThatsNullNumDouble = 0.0
            Else
                ThatsNullNumDouble = CDbl(vValue)
            End If
        Catch
            ThatsNullNumDouble = 0.0
            Err.Clear()
        End Try
    End Function

    '''<summary>
    ''' 渡された値がDBNULLの場合ゼロを返す
    '''</summary>
    '''<param name="vValue">判定する値</param>
    '''<returns>判定した値</returns>
    Friend Function ThatsNullNumSingle(vValue As Object) As Single
        ThatsNullNumSingle = 0
        Try
            If Not IsNumeric(vValue) Then
                ThatsNullNumSingle = 0.0
            Else
                ' CSng keeps about seven significant digits, so longer numeric input loses
                ' precision.
                ThatsNullNumSingle = CSng(vValue)
            End If
        Catch
            ThatsNullNumSingle = 0.0
            Err.Clear()
        End Try
    End Function

    '''<summary>
    ''' 渡された値がDBNULLの場合ゼロを返す
    '''</summary>
    '''<param name="vValue">判定する値</param>
    '''<returns>判定した値</returns>
    Friend Function ThatsNullNum(vValue As Object) As Decimal
        ThatsNullNum = 0
        Try
            ' A numeric value outside the Decimal range, such as the string "1E30", passes
            ' IsNumeric but makes CDec throw, so the Catch returns 0.
            If Not IsNumeric(vValue) Then
                ThatsNullNum = 0
            Else
                ThatsNullNum = CDec(vValue)
            End If
        Catch
            ThatsNullNum = 0
            Err.Clear()
        End Try
    End Function

    '''<summary>
    ''' 渡された値がDBNULLの場合、指定値を返す
    '''</summary>
    '''<param name="vValue">判定する値</param>
    '''<param name="cInitValue">判定する値がゼロまたはDBNULLの場合この値を返す。</param>
    '''<returns>判定した値</returns>
    Friend Function ThatsNullNum(vValue As Object, cInitValue As Decimal) As Decimal
        ThatsNullNum = 0
        Try
            ' Only Nothing, DBNull, non-numeric or unconvertible input yields cInitValue. A
            ' numeric zero is returned as 0.
            If vValue Is Nothing Then
                ThatsNullNum = cInitValue
            ElseIf IsDBNull(vValue) Then
                ThatsNullNum = cInitValue
            ElseIf Not IsNumeric(vValue) Then
                ThatsNullNum = cInitValue
            Else
                ' Numeric text longer than 28 characters keeps only its first 28 characters before
                ' conversion. For example, a 35-character digit string is converted from its
                ' leading 28 digits.
                If vValue.ToString().Length > 28 Then
                    ThatsNullNum = CDec(vValue.ToString().Substring(0, 28))
                Else
                    ThatsNullNum = CDec(vValue)
                End If
            End If
        Catch
            ThatsNullNum = cInitValue
            Err.Clear()
        End Try
    End Function

    '''<summary>
    ''' 渡された値がDBNULLの場合ゼロを返す
    '''</summary>
    '''<param name="vValue">判定する値</param>
    '''<returns>判定した値</returns>
    Friend Function ThatsNullInt(vValue As Object) As Integer
        ThatsNullInt = 0
        Try
            If Not IsNumeric(vValue) Then
                ThatsNullInt = 0
            Else
                ' Int floors, so "3.7" gives 3 and "-3.7" gives -4. A result outside the Integer
                ' range throws on assignment, and the Catch returns 0.
                ThatsNullInt = Int(vValue)
            End If
        Catch
            ThatsNullInt = 0
            Err.Clear()
        End Try
    End Function

    '''<summary>
    ''' 渡された値がDBNULLの場合指定値を返す
    '''</summary>
    '''<param name="vValue">判定する値</param>
    '''<param name="nInitValue">判定する値がゼロまたはDBNULLの場合この値を返す。</param>
    '''<returns>判定した値</returns>
    Friend Function ThatsNullInt(vValue As Object, ByVal nInitValue As Integer) As Integer
        ThatsNullInt = 0
        Try
            If vValue Is Nothing Then
                ThatsNullInt = nInitValue
            ElseIf IsDBNull(vValue) Then
                ThatsNullInt = nInitValue
            ElseIf Not IsNumeric(vValue) Then
                ThatsNullInt = nInitValue
            Else
                ' vValue is ByVal, so reusing it for the floored value does not touch the caller's
                ' variable. The assignment below narrows to Integer, and an overflow there returns
                ' nInitValue through the Catch.
                vValue = Int(vValue)
                ThatsNullInt = vValue
            End If
        Catch
            ThatsNullInt = nInitValue
            Err.Clear()
        End Try
    End Function

    '''<summary>
    ''' 渡された値がDBNULLの場合ゼロを返す
    '''</summary>
    '''<param name="vValue">判定する値</param>
    '''<returns>判定した値</returns>
    Friend Function ThatsNullNumShort(vValue As Object) As Short
        ThatsNullNumShort = 0
        Try
            If Not IsNumeric(vValue) Then
                ThatsNullNumShort = 0
            Else
                ' CShort rounds halves to even, so "2.5" gives 2 and "3.5" gives 4. Values outside
                ' -32768 to 32767 throw and return 0.
                ThatsNullNumShort = CShort(vValue)
            End If
        Catch
            ThatsNullNumShort = 0
            Err.Clear()
        End Try
    End Function

    '''<summary>
    ''' 渡された値がDBNULLの場合指定値を返す
    '''</summary>
    '''<param name="vValue">判定する値</param>
    '''<param name="bInitValue">判定する値がゼロまたはDBNULLの場合この値を返す。初期値は偽</param>
    Friend Function ThatsNullBln(vValue As Object, Optional bInitValue As Boolean = False) As Boolean
        Try
            If vValue Is Nothing Then
                ThatsNullBln = bInitValue
            ElseIf IsDBNull(vValue) Then
                ThatsNullBln = bInitValue
            ElseIf vValue.GetType Is System.Type.GetType("System.Boolean") Then
                ThatsNullBln = vValue
            ElseIf ThatsNull(vValue).ToUpper(Globalization.CultureInfo.CurrentCulture) = "TRUE" Then
                ThatsNullBln = True
            ElseIf ThatsNull(vValue).ToUpper(Globalization.CultureInfo.CurrentCulture) = "FALSE" Then
                ThatsNullBln = False
            Else
                ' Anything else goes through implicit conversion: nonzero numbers or numeric text
                ' give True, and zero gives False. Text that cannot convert throws and returns
                ' bInitValue.
                ThatsNullBln = vValue
            End If
        Catch
            ThatsNullBln = bInitValue
            Err.Clear()
        End Try
    End Function

#End Region

#Region "設定ファイル"

    ''' <summary>
    ''' XMLファイル書き込み
    ''' </summary>
    ''' <param name="sFileFullName">設定ファイル</param>
    ''' <param name="sSection">セクション</param>
    ''' <param name="sKey">キー</param>
    ''' <param name="sValue">値</param>
    Friend Sub PutXmlSetting(sFileFullName As String, sSection As String, sKey As String, sValue As String)

        ' Every XML failure, such as a bad path or a malformed file, is skipped silently. The
        ' caller cannot tell whether the value was saved.
        On Error Resume Next

        Dim docSetting As New System.Xml.XmlDocument()
        Dim objSectionNodes As System.Xml.XmlNodeList
        Dim objNode As System.Xml.XmlNode
        Dim objSection As System.Xml.XmlNode
        Dim objElement As System.Xml.XmlElement

        ' Nothing is created when the file does not exist, so the file must already contain a Root
        ' element.
        If IO.File.Exists(sFileFullName) Then
            docSetting.Load(sFileFullName)
            ' sSection and sKey are placed straight into the XPath. They must be plain element
            ' names, because a "/" inside one would select a deeper path.
            objSectionNodes = docSetting.SelectNodes("Root/" & sSection & "/" & sKey)
            If Not objSectionNodes Is Nothing AndAlso objSectionNodes.Count > 0 Then
                ' When several elements match, only the first is updated.
                For Each objNode In objSectionNodes
                    objNode.InnerText = sValue
                    Exit For
                Next
            Else
                ' Here the key is missing, so it is appended as a new element, creating the
                ' section under Root first if needed. If Root itself is absent, the appends fail
                ' and are skipped, and the document is saved without the value.
                objSection = docSetting.SelectSingleNode("Root/" & sSection)
                If objSection Is Nothing Then
                    Dim objRoot As System.Xml.XmlNode = docSetting.SelectSingleNode("Root")
                    Dim objNewSection As System.Xml.XmlElement = docSetting.CreateElement(sSection)
                    objRoot.AppendChild(objNewSection)
                    ' The section is selected again so the key is appended to the node now in the
                    ' document.
                    objSection = docSetting.SelectSingleNode("Root/" & sSection)
                    objNewSection = Nothing
                    objRoot = Nothing
                End If
                objElement = docSetting.CreateElement(sKey)
                objElement.InnerText = sValue
                objSection.AppendChild(objElement)
                objElement = Nothing
                objSection = Nothing
            End If
            objSectionNodes = Nothing
            ' The whole document is saved back to the same path only after the change is made.
            docSetting.Save(sFileFullName)
        End If
        docSetting = Nothing

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    ''' <summary>
    ''' XMLファイル読み込み
    ''' </summary>
    ''' <param name="sFileFullName">読み込みファイル</param>
    ''' <param name="sSection">読み込みセクション</param>
    ''' <param name="sKey">読み込みキー</param>
    Friend Function GetXmlSettingStr(sFileFullName As String, sSection As String, sKey As String) As String

        On Error Resume Next

        Dim docSetting As New System.Xml.XmlDocument()
        Dim objSectionNodes As System.Xml.XmlNodeList
        Dim objNode As System.Xml.XmlNode

        ' "" is returned when the file is absent, the load fails or no element matches. Otherwise
        ' the text of the first match is returned.
        GetXmlSettingStr = ""
        If IO.File.Exists(sFileFullName) Then
            docSetting.Load(sFileFullName)
            objSectionNodes = docSetting.SelectNodes("Root/" & sSection & "/" & sKey)
            For Each objNode In objSectionNodes
                GetXmlSettingStr = objNode.InnerText
                Exit For
            Next
            objSectionNodes = Nothing
        End If
        docSetting = Nothing

        If Err.Number <> 0 Then Err.Clear()

    End Function

    ''' <summary>
    ''' XMLファイル読み込み
    ''' </summary>
    ''' <param name="sFileFullName">読み込みファイル</param>
    ''' <param name="sSection">読み込みセクション</param>
    ''' <param name="sKey">読み込みキー</param>
    Friend Function GetXmlSettingNum(sFileFullName As String, sSection As String, sKey As String) As Decimal

        On Error Resume Next

        Dim docSetting As New System.Xml.XmlDocument()
        Dim objSectionNodes As System.Xml.XmlNodeList
        Dim objNode As System.Xml.XmlNode

        GetXmlSettingNum = 0
        If IO.File.Exists(sFileFullName) Then
            docSetting.Load(sFileFullName)
            objSectionNodes = docSetting.SelectNodes("Root/" & sSection & "/" & sKey)
            For Each objNode In objSectionNodes
                ' Element text that is not numeric reads as 0, exactly as a missing element does.
                GetXmlSettingNum = ThatsNullNum(objNode.InnerText)
                Exit For
            Next
            objSectionNodes = Nothing
        End If
        docSetting = Nothing

        If Err.Number <> 0 Then Err.Clear()

    End Function

    ''' <summary>
    ''' XMLファイル読み込み
    ''' </summary>
    ''' <param name="sFileFullName">読み込みファイル</param>
    ''' <param name="sSection">読み込みセクション</param>
    ''' <param name="sKey">読み込みキー</param>
    ''' <param name="nInit">初期値</param>
    Friend Function GetXmlSettingNumInit(sFileFullName As String, sSection As String, sKey As String, nInit As Decimal) As Decimal

        On Error Resume Next

        Dim docSetting As New System.Xml.XmlDocument()
        Dim objSectionNodes As System.Xml.XmlNodeList
        Dim objNode As System.Xml.XmlNode

        ' nInit is used only when the file or element is missing. An existing element with
        ' non-numeric text gives 0, because the one-argument ThatsNullNum takes over.
        GetXmlSettingNumInit = nInit
        If IO.File.Exists(sFileFullName) Then
            docSetting.Load(sFileFullName)
            objSectionNodes = docSetting.SelectNodes("Root/" & sSection & "/" & sKey)
            For Each objNode In objSectionNodes
                GetXmlSettingNumInit = ThatsNullNum(objNode.InnerText)
                Exit For
            Next
            objSectionNodes = Nothing
        End If
        docSetting = Nothing

        If Err.Number <> 0 Then Err.Clear()

    End Function

    ''' <summary>
    ''' XMLファイル読み込み
    ''' </summary>
    ''' <param name="sFileFullName">読み込みファイル</param>
    ''' <param name="sSection">読み込みセクション</param>
    ''' <param name="sKey">読み込みキー</param>
    ''' <param name="nInit">初期値</param>
    Friend Function GetXmlSettingIntInit(sFileFullName As String, sSection As String, sKey As String, nInit As Integer) As Integer

        On Error Resume Next

        Dim docSetting As New System.Xml.XmlDocument()
        Dim objSectionNodes As System.Xml.XmlNodeList
        Dim objNode As System.Xml.XmlNode

        GetXmlSettingIntInit = nInit
        If IO.File.Exists(sFileFullName) Then
            docSetting.Load(sFileFullName)
            objSectionNodes = docSetting.SelectNodes("Root/" & sSection & "/" & sKey)
            For Each objNode In objSectionNodes
                ' The element text is floored through ThatsNullInt, so "2.9" reads as 2.
                ' Non-numeric text gives 0, not nInit.
                GetXmlSettingIntInit = ThatsNullInt(objNode.InnerText)
                Exit For
            Next
            objSectionNodes = Nothing
        End If
        docSetting = Nothing

        If Err.Number <> 0 Then Err.Clear()

    End Function

    ''' <summary>
    ''' XMLファイル読み込み
    ''' </summary>
    ''' <param name="sFileFullName">読み込みファイル</param>
    ''' <param name="sSection">読み込みセクション</param>
    ''' <param name="sKey">読み込みキー</param>
    Friend Function GetXmlSettingStrInit(sFileFullName As String, sSection As String, sKey As String, sInit As String) As String

        On Error Resume Next

        Dim docSetting As New System.Xml.XmlDocument()
        Dim objSectionNodes As System.Xml.XmlNodeList
        Dim objNode As System.Xml.XmlNode

        GetXmlSettingStrInit = sInit
        If IO.File.Exists(sFileFullName) Then
            docSetting.Load(sFileFullName)
            objSectionNodes = docSetting.SelectNodes("Root/" & sSection & "/" & sKey)
            For Each objNode In objSectionNodes
                ' An existing but empty element returns "", not sInit. sInit applies only when the
                ' file or element is absent.
                GetXmlSettingStrInit = ThatsNull(objNode.InnerText)
                Exit For
            Next
            objSectionNodes = Nothing
        End If
        docSetting = Nothing

        If Err.Number <> 0 Then Err.Clear()

    End Function

#End Region

#Region "文字列関数"

    ''' <summary>
    ''' バイト単位で左部分文字列を返す
    ''' </summary>
    ''' <param name="sTarget">対象となる文字列</param>
    ''' <param name="lByteSize">対象となるバイト数</param>
    ''' <returns>返される左部分文字列</returns>
    Friend Function LeftB(sTarget As String, lByteSize As Integer) As String
        ' Delegates to MidB from byte 1, so a size below 1 returns the whole string.
        LeftB = MidB(sTarget, 1, lByteSize)
    End Function

    ''' <summary>
    ''' バイト単位で左部分文字列を返す
    ''' </summary>
    ''' <param name="bTarget">対象となるバイト配列</param>
    ''' <param name="lByteSize">対象となるバイト数</param>
    ''' <returns>返される左部分文字列</returns>
    Friend Function LeftB(bTarget As Byte(), lByteSize As Integer) As String
        LeftB = MidB(bTarget, 1, lByteSize)
    End Function

    ''' <summary>
    ''' バイト単位で部分文字列を返す
    ''' </summary>
    ''' <param name="sTarget">対象となる文字列</param>
    ''' <param name="iStart">開始位置</param>
    ''' <param name="lByteSize">対象となるバイト数</param>
    ''' <returns>返される部分文字列</returns>
    Friend Function MidB(sTarget As String, iStart As Integer, Optional lByteSize As Integer = -1) As String
        Const cCJAPANESE = "Shift_JIS"
        Dim oText As System.Text.Encoding
        Dim bTarget As Byte()
        oText = System.Text.Encoding.GetEncoding(cCJAPANESE)
        bTarget = oText.GetBytes(sTarget)
        ' iStart is 1-based. A size below 1 means "to the end", for example from byte 3 of a
        ' 4-byte string is 2 bytes. A start or size outside the byte array makes GetString throw,
        ' and nothing here catches it.
        If lByteSize < 1 Then lByteSize = bTarget.Length - iStart + 1
        ' In Shift_JIS "A" is one byte and "あ" two, so MidB("ABあ", 2, 3) takes bytes 2 to 4 and
        ' returns "Bあ". A range that splits a two-byte character does not give that character
        ' back.
        MidB = oText.GetString(bTarget, iStart - 1, lByteSize)
    End Function

    ''' <summary>
    ''' バイト単位で部分文字列を返す
    ''' </summary>
    ''' <param name="bTarget">対象となるバイト配列</param>
    ''' <param name="iStart">開始位置</param>
    ''' <param name="lByteSize">対象となるバイト数</param>
    ''' <returns>返される部分文字列</returns>
    Friend Function MidB(bTarget As Byte(), iStart As Integer, Optional lByteSize As Integer = -1) As String
        ' The size is clamped only to the array length, so iStart + size - 1 must still lie within
        ' the array.
        If lByteSize < 1 Then lByteSize = bTarget.Length - iStart + 1
        If lByteSize > bTarget.Length Then lByteSize = bTarget.Length
        MidB = System.Text.Encoding.GetEncoding("Shift_JIS").GetString(bTarget, iStart - 1, lByteSize)
    End Function

    ''' <summary>
    ''' バイト単位で右部分文字列を返す
    ''' </summary>
    ''' <param name="sTarget">対象となる文字列</param>
    ''' <param name="lByteSize">対象となるバイト数</param>
    ''' <returns>返される右部分文字列</returns>
    Friend Function RightB(sTarget As String, lByteSize As Integer) As String
        Dim bTarget As Byte()
        bTarget = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(sTarget)
        ' The start is counted back from the byte length: "ABあ" has 4 bytes, so a size of 2 starts
        ' at byte 3 and returns "あ". A size of 0 starts one past the end and gives "". A size
        ' larger than the length gives a start below 1, which throws.
        RightB = MidB(sTarget, bTarget.Length - lByteSize + 1, lByteSize)
    End Function

    ''' <summary>
    ''' バイト単位で右部分文字列を返す
    ''' </summary>
    ''' <param name="bTarget">対象となるバイト配列</param>
    ''' <param name="lByteSize">対象となるバイト数</param>
    ''' <returns>返される右部分文字列</returns>
    Friend Function RightB(bTarget As Byte(), lByteSize As Integer) As String
        ' Same counting as the string overload, but on bytes that are already encoded.
        RightB = MidB(bTarget, bTarget.Length - lByteSize + 1, lByteSize)
    End Function

    ''' <summary>
    ''' バイト数を返す
    ''' </summary>
    ''' <param name="sTarget">対象文字列</param>
    ''' <returns>返されるバイト数</returns>
    Friend Function LenB(sTarget As String) As Integer
        ' Counts Shift_JIS bytes rather than characters, so "ABあ" gives 4.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(sTarget).Length
    End Function

    ''' <summary>
    ''' Decodes the whole array as UTF-16 little-endian text.
    ''' </summary>
    Friend Function GetUnicodeByteToString(ByVal bTarget As Byte()) As String

        GetUnicodeByteToString = System.Text.Encoding.Unicode.GetString(bTarget, 0, bTarget.Length)

    End Function

#End Region

#Region "ディレクトリ・ファイル処理関連"

    ''' <summary>
    ''' パスの後に￥マークを付加する
    ''' </summary>
    ''' <param name="sPath">対象となるパス</param>
    ''' <returns>￥マークを加えたパス</returns>
    Friend Function AddYenMark(sPath As String) As String

        On Error Resume Next

        ' Nothing or DBNull becomes "" and trailing spaces are removed, so "C:\Temp " becomes
        ' "C:\Temp\" and an empty path stays "" without a separator.
        sPath = RTrim(ThatsNull(sPath))

        AddYenMark = sPath
        If sPath.Length > 0 Then
            ' Either separator counts, so "C:/Temp/" is left as it is instead of gaining "\".
            If Right(sPath, 1) = "\" Or Right(sPath, 1) = "/" Then
                AddYenMark = sPath
            Else
                AddYenMark = sPath & "\"
            End If
        End If

        If Err.Number <> 0 Then Err.Clear()

    End Function

    ''' <summary>
    ''' パスの後に￥マークを取り除く
    ''' </summary>
    ''' <param name="sPath">対象となるパス</param>
    ''' <returns>￥マークを取り除いたパス</returns>
    Friend Function DelYenMark(ByRef sPath As String) As String

        On Error Resume Next

        DelYenMark = ""

        ' sPath is ByRef, so the caller's variable is also trimmed of trailing spaces.
        sPath = RTrim(sPath)
        If Len(sPath) <> 0 Then
            ' Only one trailing separator is removed: "C:\a\\" becomes "C:\a\".
            If Right(sPath, 1) = "\" Or Right(sPath, 1) = "/" Then
                DelYenMark = Left(sPath, Len(sPath) - 1)
            Else
                DelYenMark = sPath
            End If
        End If

        If Err.Number <> 0 Then Err.Clear()

    End Function

    '''<summary>
    '''ファイルを実行する
    '''</summary>
    '''<param name="sFileName">実行ファイル</param>
    '''<param name="bWaitForExit">プロセスが終了するまで待機するか否か</param>
    Friend Function ExecuteFile(sFileName As String,
                                Optional bWaitForExit As Boolean = False, Optional eWindowStyle As ProcessWindowStyle = ProcessWindowStyle.Normal) As Boolean
        Dim objProcess As New Process()
        ExecuteFile = True
        ' Missing files return False without trying to start anything. A failure during start or
        ' wait also returns False.
        If IO.File.Exists(sFileName) Then
            Try
                objProcess.StartInfo.FileName = sFileName
                objProcess.StartInfo.Verb = "Open"
                objProcess.StartInfo.WindowStyle = eWindowStyle
                objProcess.Start()
                ' When bWaitForExit is True, the calling thread blocks until the launched process
                ' exits.
                If bWaitForExit Then objProcess.WaitForExit()
                objProcess.Close()
            Catch
                ExecuteFile = False
            Finally
                objProcess.Dispose()
            End Try
        Else
            ExecuteFile = False
        End If
    End Function

    '''<summary>
    '''リンク先を表示する
    '''</summary>
    '''<param name="sFileName">実行ファイル</param>
    '''<param name="bWaitForExit">プロセスが終了するまで待機するか否か</param>
    Friend Function ExecuteLink(sFileName As String,
                                Optional bWaitForExit As Boolean = False, Optional eWindowStyle As ProcessWindowStyle = ProcessWindowStyle.Normal) As Boolean
        Dim objProcess As New Process()
        ExecuteLink = True
        ' There is no file-existence check, so the name may be something other than a local file,
        ' such as a link. False comes only from an exception during start or wait.
        Try
            objProcess.StartInfo.FileName = sFileName
            objProcess.StartInfo.Verb = "Open"
            objProcess.StartInfo.WindowStyle = eWindowStyle
            objProcess.Start()
            If bWaitForExit Then objProcess.WaitForExit()
        Catch
            ExecuteLink = False
        Finally
            objProcess.Dispose()
        End Try
    End Function

    '''<summary>
    ''' Shelブック名を取得する
    '''</summary>
    '''<returns>Shellブック名</returns>
    Friend Function GetLongP() As String

        ' GetPNumString gives the same one-character text whatever is passed in, so sRTN becomes
        ' that character.
        Dim sRTN As String = "abcdefgh"

        sRTN = GetPNumString(sRTN)
        Dim sBName As String = "B"
        Dim sON As String = "o"
        sON = sON & "n"

        ' The name is built from "L", that character and two run-time joined pieces, with the last
        ' pair repeated. GetShortP builds the same prefix with the pair only once.
        sRTN = "L" & sRTN & sBName & sON & sBName & sON

        Return sRTN

    End Function

    '''<summary>
    ''' Shelブック名を取得する
    '''</summary>
    '''<returns>Shellブック名</returns>
    Friend Function GetShortP() As String

        Dim sRTN As String = "abcde"

        sRTN = GetPNumString(sRTN)
        Dim sBName As String = "B"
        Dim sON As String = "o"
        sON = sON & "n"

        ' Same assembly as GetLongP, without the repeated final pair.
        sRTN = "L" & sRTN & sBName & sON

        Return sRTN

    End Function

    '''<summary>
    '''Windowsシステムパスの取得
    '''</summary>
    '''<returns>Windowsパス取得</returns>
    Friend Function GetWindowsPath() As String

        GetWindowsPath = System.Environment.ExpandEnvironmentVariables("%SystemRoot%")
        ' ExpandEnvironmentVariables leaves an undefined variable as its literal text, so a result
        ' equal to the pattern means it was not set and the next source is tried.
        If GetWindowsPath.Length = 0 Or GetWindowsPath = "%SystemRoot%" Then
            GetWindowsPath = System.Environment.ExpandEnvironmentVariables("%windir%")
            If GetWindowsPath.Length = 0 Or GetWindowsPath = "%windir%" Then
                GetWindowsPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)
                ' The last fallback drops the final folder from the system folder, so
                ' C:\Windows\System32 gives C:\Windows.
                GetWindowsPath = GetWindowsPath.Substring(0, GetWindowsPath.LastIndexOf("\"))
            End If
        End If

        If Err.Number <> 0 Then Err.Clear()

        ' AddYenMark adds the trailing backslash, so callers can append file names directly.
        Return AddYenMark(GetWindowsPath)

    End Function

    '''<summary>
    '''Windowsシステムパスの取得
    '''</summary>
    '''<returns>Windowsパス取得</returns>
    Friend Function GetWinSysPath() As String

        On Error Resume Next

        ' If GetFolderPath fails, cRTN stays Nothing and AddYenMark turns it into "".
        Dim cRTN As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)
        If Err.Number <> 0 Then Err.Clear()

        Return AddYenMark(cRTN)

    End Function

#End Region

#Region "プログラム情報取得"

    '''<summary>
    '''プログラムのバージョンを返す
    '''</summary>
    '''<param name="lIndex">インデックス。－１以外が指定されるとファイルバージョン情報の数字の１つを返す。</param>
    Friend Function GetMyFileVersion(Optional lIndex As Integer = -1) As String

        On Error Resume Next

        Dim oFileVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(Application.ExecutablePath)

        ' Indexes 0, 1 and 2 give the major, minor and build numbers as text. For a version
        ' a.b.c.d, index 1 gives b. Any other index, including 3, gives the full FileVersion
        ' string.
        Select Case lIndex
            Case 0
                GetMyFileVersion = ThatsNull(oFileVersion.FileMajorPart)
            Case 1
                GetMyFileVersion = ThatsNull(oFileVersion.FileMinorPart)
            Case 2
                GetMyFileVersion = ThatsNull(oFileVersion.FileBuildPart)
            Case Else
                GetMyFileVersion = ThatsNull(oFileVersion.FileVersion)
        End Select

        If Err.Number <> 0 Then Err.Clear()

    End Function

#End Region

    ''' <summary>
    ''' Returns the text of one fixed character through ThatsNull. The result does not depend on s.
    ''' </summary>
    Private Function GetPNumString(s As String) As String

        GetPNumString = ThatsNull("p"c)

    End Function

    ''' <summary>
    ''' グリッドのクリップボード処理
    ''' </summary>
    ''' <param name="gridTarget">対象グリッド</param>
    ''' <param name="e">キーイベント</param>
    Friend Sub HandleGridClipBoard(ByVal gridTarget As C1.Win.C1FlexGrid.C1FlexGrid, ByVal e As System.Windows.Forms.KeyEventArgs, bAllowItemStringTab As Boolean)

        On Error Resume Next

        Dim bJump As Boolean

        ' Keys are ignored when the grid cannot be edited or the cursor is on a fixed row or
        ' column or past the last one, so fixed headers are never copied or changed.
        If gridTarget.AllowEditing = False Then
            bJump = True
        Else
            If gridTarget.Row < gridTarget.Rows.Fixed OrElse gridTarget.Row >= gridTarget.Rows.Count Then
                bJump = True
            ElseIf gridTarget.Col < gridTarget.Cols.Fixed OrElse gridTarget.Col >= gridTarget.Cols.Count Then
                bJump = True
            End If
        End If
        'EditActivateイベント以降はeditoからテキスト値を取り出す

        If Not bJump Then
            'Delete
            If e.KeyCode = Keys.Delete AndAlso e.Shift = False Then
                ' Delete without Shift opens the editor and empties it. Shift+Delete is left
                ' alone.
                gridTarget.StartEditing()
                gridTarget.Editor.Text = ""
                'Copy
            ElseIf (e.KeyCode = Keys.C AndAlso e.Control = True) Then
                ' The clipboard is cleared first, so copying an empty cell leaves it empty instead
                ' of keeping older text.
                Clipboard.Clear()
                If Len(ThatsNull(gridTarget(gridTarget.Row, gridTarget.Col))) > 0 Then
                    Clipboard.SetText(ThatsNull(gridTarget(gridTarget.Row, gridTarget.Col)))
                End If
                'Paste
            ElseIf (e.KeyCode = Keys.V AndAlso e.Control = True) Then
                Dim sLine As String = Clipboard.GetText
                If bAllowItemStringTab Then
                    ' With bAllowItemStringTab, only the text before the first tab is pasted, so
                    ' "A<tab>B<tab>C" gives "A". A tab only at position 0 does not trigger the
                    ' split.
                    If sLine.LastIndexOf(vbTab) > 0 Then
                        Dim sList() As String = sLine.Split(vbTab)
                        sLine = sList(0)
                    End If
                End If
                If Len(sLine) > 0 Then
                    gridTarget.StartEditing()
                    ' A text editor receives the whole line with the caret at its end.
                    If TypeOf gridTarget.Editor Is TextBox Then
                        With CType(gridTarget.Editor, TextBox)
                            .Text = sLine
                            .SelectionStart = sLine.Length
                        End With
                    ElseIf TypeOf gridTarget.Editor Is ComboBox Then
                        With CType(gridTarget.Editor, ComboBox)
                            Dim ii As Integer
                            ' After the loop, ii equals Items.Count when no item's text matches
                            ' exactly.
                            For ii = 0 To .Items.Count - 1
                                If .Items(ii).ToString = sLine Then
                                    Exit For
                                End If
                            Next
                            ' A DropDownList combo changes only on an exact match. Otherwise it
                            ' keeps its current selection, because free text cannot be entered.
                            If .DropDownStyle = ComboBoxStyle.DropDownList Then
                                If ii < .Items.Count Then
                                    .SelectedIndex = ii
                                End If
                            Else
                                ' An editable combo selects the matching item. Otherwise it clears
                                ' the selection and takes the raw text with the caret at the end.
                                If ii < .Items.Count Then
                                    .SelectedIndex = ii
                                Else
                                    .SelectedIndex = -1
                                    .Text = sLine
                                    .SelectionStart = sLine.Length
                                End If
                            End If
                        End With
                    End If
                End If
                'Cut
            ElseIf e.KeyCode = Keys.X And e.Control = True Then
                ' Cut is a copy followed by a delete, done by calling this method with built-up
                ' key arguments. Ctrl+C and plain Delete select those branches, and the tab flag
                ' does not matter for them.
                HandleGridClipBoard(gridTarget, New KeyEventArgs(Keys.C Or Keys.Control), False)
                HandleGridClipBoard(gridTarget, New KeyEventArgs(Keys.Delete), False)
            End If
        End If

        ' Failures such as a locked clipboard are skipped by Resume Next and cleared here, so the
        ' key handler never throws.
        If Err.Number <> 0 Then Err.Clear()

    End Sub


End Module
