' A modal settings dialog that copies global rounding, line-width and object-size values into its
' combo boxes on Load. OK and Update run LetSetting, which validates the line width and writes the
' choices back to those globals. Update also saves the six values to the XML settings file under
' "Zumen". Cancel only sets DialogResult. Every handler runs under On Error Resume Next and clears
' Err at the end, so runtime errors are swallowed without a message.
Option Strict Off
Option Explicit On

Public Class FormDialogSetting

    ''' <summary>
    ''' Helper created in Load and released in FormClosing; it lives only while the form is open.
    ''' </summary>
    Private clsTextBoxNumeric As classHandleTextBoxNumeric

    '閉じるときのイベントです。
    Private Sub FormDialogSetting_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        On Error Resume Next

        'クラス解放
        clsTextBoxNumeric = Nothing

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    '初期設定を行っています。
    Private Sub FormDialogSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        '数値テキストボックス処理クラスの作成
        clsTextBoxNumeric = New classHandleTextBoxNumeric

        '数値テキストボックス処理クラスの初期化
        clsTextBoxNumeric.InitComboBox(cboLineWidth, 1, 2, False)

        '丸める処理
        With cboRoundPosLine
            .Items.Clear()
            ' ItemData holds the stored rounding position; only this line-rounding list adds the
            ' 0.05-unit entry, whose data is gnRoundPos5cmIndex.
            .Items.Add(New ClassComboBoxItem("小数点1桁目", 0))
            .Items.Add(New ClassComboBoxItem("小数点2桁目", 1))
            .Items.Add(New ClassComboBoxItem("小数点3桁目", 2))
            .Items.Add(New ClassComboBoxItem("小数点4桁目", 3))
            .Items.Add(New ClassComboBoxItem("小数点5桁目", 4))
            .Items.Add(New ClassComboBoxItem("0.05単位", gnRoundPos5cmIndex))

            Dim nPoint As Integer
            ' Selects the item whose ItemData equals the current global value.
            For nPoint = 0 To .Items.Count - 1
                If ThatsNullInt(CType(.Items(nPoint), ClassComboBoxItem).ItemData) = gnRoundPosLine Then
                    .SelectedIndex = nPoint
                    Exit For
                End If
            Next

            ' If nothing matched, the For loop ends with nPoint equal to Items.Count (6 here), so
            ' the first entry is chosen; for example, a stored value of 9 falls back to index 0.
            If nPoint > .Items.Count - 1 Then .SelectedIndex = 0

        End With

        ' The area list has the same five decimal positions but no 0.05-unit entry.
        With cboRoundPosArea
            .Items.Clear()
            .Items.Add(New ClassComboBoxItem("小数点1桁目", 0))
            .Items.Add(New ClassComboBoxItem("小数点2桁目", 1))
            .Items.Add(New ClassComboBoxItem("小数点3桁目", 2))
            .Items.Add(New ClassComboBoxItem("小数点4桁目", 3))
            .Items.Add(New ClassComboBoxItem("小数点5桁目", 4))

            Dim nPoint As Integer
            For nPoint = 0 To .Items.Count - 1
                If ThatsNullInt(CType(.Items(nPoint), ClassComboBoxItem).ItemData) = gnRoundPosArea Then
                    .SelectedIndex = nPoint
                    Exit For
                End If
            Next

            If nPoint > .Items.Count - 1 Then .SelectedIndex = 0
        End With

        ' The method combos are set by index, so the stored globals must be valid indexes; an
        ' out-of-range value raises an error that Resume Next skips, leaving the selection
        ' unchanged.
        cboRoundMethodLine.SelectedIndex = gnRoundMethodLine
        cboRoundMethodArea.SelectedIndex = gnRoundMethodArea

        cboLineWidth.Text = gwLineWidthMM.ToString
        With cboObjectSize
            .Items.Clear()
            ' ItemData is the object size as a percentage of standard, so 120 means 20% larger.
            .Items.Add(New ClassComboBoxItem("標準", 100))
            .Items.Add(New ClassComboBoxItem("大きく(+20%)", 120))
            .Items.Add(New ClassComboBoxItem("大きく(+50%)", 150))
            .Items.Add(New ClassComboBoxItem("小さく(-20%)", 80))
            .Items.Add(New ClassComboBoxItem("小さく(-50%)", 50))

            Dim nPoint As Integer
            For nPoint = 0 To .Items.Count - 1
                If ThatsNullInt(CType(.Items(nPoint), ClassComboBoxItem).ItemData) = gnObjectSizePer Then
                    .SelectedIndex = nPoint
                    Exit For
                End If
            Next

            If nPoint > .Items.Count - 1 Then .SelectedIndex = 0
        End With


        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    'OKボタンが押されたときの処理です。
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        On Error Resume Next

        ' DialogResult is set only when LetSetting accepts the input; otherwise the message from
        ' LetSetting is shown and nothing is set here.
        If LetSetting() = True Then
            'DialogResultプロパティにOKをセットする
            '呼び出し元のフォームで、OKボタンがクリックされたと認識される
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    'キャンセルボタンが押されたときの処理です。
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        On Error Resume Next

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    '更新ボタンが押されたときの処理です。
    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click

        On Error Resume Next

        If LetSetting() = True Then
            'DialogResultプロパティにOKをセットする
            '呼び出し元のフォームで、OKボタンがクリックされたと認識される
            PutXmlSetting(gsSettingPath, "Zumen", "RoundPosLine", gnRoundPosLine.ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "RoundMethodLine", gnRoundMethodLine.ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "RoundPosArea", gnRoundPosArea.ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "RoundMethodArea", gnRoundMethodArea.ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "LineWidth", gwLineWidthMM.ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "ObjectSizePer", gnObjectSizePer.ToString)

            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    Private Function LetSetting() As Boolean

        On Error Resume Next

        ' Accepts 0.1 to 2 mm inclusive; for example, "0.05" is rejected and "2" passes.
        If ThatsNullNum(cboLineWidth.Text) < 0.1 OrElse ThatsNullNum(cboLineWidth.Text) > 2 Then
            MsgBox("罫線の太さは 0.1mmから 2mmの間で入力してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            If Err.Number <> 0 Then
                Err.Clear()
            End If
            Return False
        End If

        ' Called only after validation passes and before any global is overwritten.
        clsUndo.MakeUndoData()

        gnRoundPosLine = ThatsNullInt(CType(cboRoundPosLine.Items.Item(cboRoundPosLine.SelectedIndex), ClassComboBoxItem).ItemData)
        gnRoundMethodLine = cboRoundMethodLine.SelectedIndex
        gnRoundPosArea = ThatsNullInt(CType(cboRoundPosArea.Items.Item(cboRoundPosArea.SelectedIndex), ClassComboBoxItem).ItemData)
        gnRoundMethodArea = cboRoundMethodArea.SelectedIndex
        gwLineWidthMM = ThatsNullNum(cboLineWidth.Text)
        ' The pixel width is derived from the millimetre value; with 0.5 mm and a factor of 0.25
        ' this gives 2.
        gwLineWidth = CType(gwLineWidthMM / gwConvertPixelToMm, Single)
        gnObjectSizePer = ThatsNullInt(CType(cboObjectSize.Items.Item(cboObjectSize.SelectedIndex), ClassComboBoxItem).ItemData)

        If Err.Number <> 0 Then
            Err.Clear()
        End If

        Return True

    End Function

    Private Sub cmdVersion_Click(sender As Object, e As EventArgs) Handles cmdVersion.Click

        On Error Resume Next

        ' Using disposes the version dialog once its modal display returns.
        Using pDialogVersion As New FormDialogVersion()
            pDialogVersion.ShowDialog(Me)
        End Using

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    Private Sub cmdAutoDemo_Click(sender As Object, e As EventArgs) Handles cmdAutoDemo.Click

        On Error Resume Next

        ' The path is built by plain concatenation, so it only resolves when gsAppPath ends with a
        ' separator.
        If IO.File.Exists(gsAppPath & "Utility\AutoDemo\help.htm") Then
            ExecuteLink(gsAppPath & "Utility\AutoDemo\help.htm", False, ProcessWindowStyle.Normal)
        Else
            MsgBox("このコンピュータにはオートデモ用のファイルがインストールされていません。" & vbCrLf & _
            "求積ランド３のインストール用ＣＤをコンピュータに挿入して再生してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    Private Sub cboRoundPosLine_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRoundPosLine.SelectedIndexChanged

        On Error Resume Next

        ' Relabels the first rounding-method entry when the 0.05-unit position is chosen. This
        ' also fires during Load when SelectedIndex is set, so the label matches the loaded value.
        If ThatsNullInt(CType(cboRoundPosLine.Items.Item(cboRoundPosLine.SelectedIndex), ClassComboBoxItem).ItemData) = gnRoundPos5cmIndex Then
            cboRoundMethodLine.Items(0) = "近い数字に丸める"
        Else
            cboRoundMethodLine.Items(0) = "四捨五入"
        End If


        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    Private Sub cboRoundPosArea_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRoundPosArea.SelectedIndexChanged

        On Error Resume Next

        ' Does the same for the area combo, whose list has no item built with gnRoundPos5cmIndex.
        If ThatsNullInt(CType(cboRoundPosArea.Items.Item(cboRoundPosArea.SelectedIndex), ClassComboBoxItem).ItemData) = gnRoundPos5cmIndex Then
            cboRoundMethodArea.Items(0) = "近い数字に丸める"
        Else
            cboRoundMethodArea.Items(0) = "四捨五入"
        End If


        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

End Class
