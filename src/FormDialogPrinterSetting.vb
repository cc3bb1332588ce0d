''' <summary>
''' Lets the user choose an installed printer, a paper size and an orientation, and hands the
''' choices back through friend properties. On load the printer list is filled, the combo is set to
''' pd's current printer, and the orientation buttons follow pd's landscape setting. Picking a
''' printer writes its name into pd.PrinterSettings and rebuilds the paper list from that printer.
''' The PaperSize and Landscape getters read the form's controls, while their setters write pd's
''' default page settings, so values set before the form loads shape what it first shows. Every
''' property and procedure runs under On Error Resume Next, so a failing statement is skipped
''' instead of raised.
''' </summary>
Public Class FormDialogPrinterSetting

    ' スコープ内変数
    Dim mbInitalizing As Boolean

    ' プロパティ -PrinterName（アクティブプリンタ名）
    Friend Property PrinterName As String
        Get
            On Error Resume Next
            Return Me.pd.PrinterSettings.PrinterName
            If Err.Number <> 0 Then
                Err.Clear()
            End If
        End Get
        Set(ByVal value As String)
            On Error Resume Next
            Me.pd.PrinterSettings.PrinterName = value
            If Err.Number <> 0 Then
                Err.Clear()
            End If
        End Set
    End Property

    ' プロパティ -PaperSize（用紙サイズ）
    Friend Property PaperSize As Printing.PaperSize
        Get
            On Error Resume Next
            Dim RtnPs As Printing.PaperSize = Nothing
            ' Matches the paper sizes by the name shown in cboSize, so the result is Nothing when
            ' no name matches, for example while the no-paper message is displayed.
            For Each ps As Printing.PaperSize In Me.pd.PrinterSettings.PaperSizes
                If ps.PaperName = Me.cboSize.Text Then
                    RtnPs = ps
                    Exit For
                End If
            Next
            If Err.Number <> 0 Then
                Err.Clear()
            End If
            Return RtnPs
        End Get
        Set(ByVal value As Printing.PaperSize)
            On Error Resume Next
            Me.pd.PrinterSettings.DefaultPageSettings.PaperSize = value
            If Err.Number <> 0 Then
                Err.Clear()
            End If
        End Set
    End Property

    ' プロパティ -Landscape（縦向き／横向き）
    Friend Property Landscape As Boolean
        Get
            On Error Resume Next
            ' Reads the radio button rather than pd, so it reflects the user's choice.
            Return Me.optLand.Checked
            If Err.Number <> 0 Then
                Err.Clear()
            End If
        End Get
        Set(ByVal value As Boolean)
            On Error Resume Next
            Me.pd.PrinterSettings.DefaultPageSettings.Landscape = value
            If Err.Number <> 0 Then
                Err.Clear()
            End If
        End Set
    End Property

    ' イベント -cmdOK（クリック）
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next
        ' Setting DialogResult closes a form shown with ShowDialog and returns this value to the
        ' caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ' イベント -cmdCancel（クリック）
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ' イベント -Form（ロード）
    Private Sub FormDialogPrinterSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' プリンタ一覧呼び出し
        Me.cboPrinter.Items.Clear()
        For Each PrinterName As String In Drawing.Printing.PrinterSettings.InstalledPrinters
            ' Inserting at index 0 lists the printers in the reverse of the InstalledPrinters
            ' order.
            Me.cboPrinter.Items.Insert(0, PrinterName)
        Next

        ' アクティブプリンタ設定
        Me.cboPrinter.Text = Me.pd.PrinterSettings.PrinterName

        ' 用紙の向き
        If Me.pd.PrinterSettings.DefaultPageSettings.Landscape Then
            Me.optLand.Checked = True
        Else
            Me.optPort.Checked = True
        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ' イベント -cboPrinter（用紙サイズ再表示）
    Private Sub cboPrinter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPrinter.SelectedIndexChanged
        On Error Resume Next
        ' The name is set first because the paper list built next comes from the selected printer.
        Me.pd.PrinterSettings.PrinterName = cboPrinter.Text
        RefreshPaperSize()
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ' 用紙サイズ一覧設定
    Private Sub RefreshPaperSize()
        On Error Resume Next
        Me.cboSize.Items.Clear()
        If Me.pd.PrinterSettings.PaperSizes.Count > 0 Then
            ' The current default size is kept so the matching entry can be preselected.
            Dim PsHeight As Integer = Me.pd.PrinterSettings.DefaultPageSettings.PaperSize.Height
            Dim PsWidth As Integer = Me.pd.PrinterSettings.DefaultPageSettings.PaperSize.Width

            For Each PaperSize As Printing.PaperSize In Me.pd.PrinterSettings.PaperSizes
                Me.cboSize.Items.Add(PaperSize.PaperName)
                If PsHeight > 0 Then
                    ' Either orientation matches, so a default of 850 wide by 1100 high also
                    ' selects an entry of 1100 wide by 850 high.
                    If (PaperSize.Height = PsHeight AndAlso PaperSize.Width = PsWidth) OrElse _
                       (PaperSize.Width = PsHeight AndAlso PaperSize.Height = PsWidth) Then
                        Me.cboSize.SelectedIndex = Me.cboSize.Items.Count - 1
                        ' Zeroing PsHeight keeps the first match and tells the check below that
                        ' one was found.
                        PsHeight = 0
                    End If
                End If
            Next

            ' With no match, the first paper is selected; if the default height was already 0,
            ' nothing is selected.
            If PsHeight > 0 Then
                Me.cboSize.SelectedIndex = 0
            End If

            Me.cmdOK.Enabled = True
        Else
            ' Without paper data a message fills the list and OK is disabled, so the dialog can
            ' only be cancelled.
            Me.cboSize.Items.Add("（このプリンタには用紙データがありません。）")
            Me.cboSize.SelectedIndex = 0
            Me.cmdOK.Enabled = False
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

End Class
