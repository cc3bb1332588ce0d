' Holds the shared state and routines for a drawing built from triangles: triangle records live in
' Sankaku and edges in Hen, and both are split into groups by the cumulative end indexes in
' sankakuCount and henCount, with gnEditSankakuGunIndex naming the group being edited.
' SankakuKeisan places a new vertex from two side lengths. SankakuSakujo removes the last triangle
' of the edited group, and the whole group once it is empty, through the slot-shifting helpers
' SankakuDataDelete and HenDataDelete, which keep the boundary arrays in step. Areas come from
' Heron's formula on rounded sides, display settings pack into one integer, and figure definitions
' load from and save to HeronZukei.xml. Each routine runs under On Error Resume Next and clears
' Err before it returns, so callers see no exceptions.
Option Strict Off
Option Explicit On

Partial Module mdlSankaku
	
	'2015/09/16 INSERT START ↓コンバート中追加
	Public frmMake As FormMake
	''' <summary>
	''' frmMake supplies FileNew when SankakuSakujo clears everything, and frmPreview supplies the
	''' paper size that CheckMovePoint clamps to.
	''' </summary>
	Public frmPreview As FormPreview
	'2015/09/16 INSERT END
	
	'================================================
	'三角形モジュール for 図面計算補助
	'INI(安全対策チェック済)　COMMON(安全対策チェック済)
	'================================================
	
	'三角形計算
	'    一覧表用の配列宣言
	Public Sankaku() As ClassSankaku
	Public Hyou() As ClassHyou
	
	'追加ファイル読み込み時の、格納変数
	Public sankakuFile() As FileStructure
	''' <summary>
	''' The values are cumulative, so a group g spans Sankaku(sankakuCount(g - 1) + 1) to
	''' Sankaku(sankakuCount(g)); SankakuDataAdd and SankakuDataDelete read the last element as the
	''' overall end index.
	''' </summary>
	Public sankakuCount() As Integer '[0]:図面の原点から始まる三角形の数または、先端の＋１   [1:]:座標軸から始まる三角形の数
	''' <summary>
	''' Number of triangle groups; SankakuSakujo lowers it when a group empties and sets it to 0
	''' before FileNew.
	''' </summary>
	Public sankakuGunCount As Integer

	Public geAddSankaku As genumAddSankaku
	Public geHenPrinter As genumHenDisplay
	
	''' <summary>
	''' SankakuSakujo caps this at one more than sankakuCount(sankakuGunCount + 1) after each
	''' deletion.
	''' </summary>
	Public HyouKazu As Integer
	
	' 図面計算補助
	
	'20150219

	'メインフォームの、図面パネル上の記番の表示/非表示設定enum

	'-----------------------------------------------------------------------
	'三角形計算関数
	'培っていただきましたテクニックを披露
	'-----------------------------------------------------------------------
	Public Function SankakuKeisan(ByVal currentHen As Integer, ByVal La As Decimal, ByVal Lb As Decimal, ByRef newX As Decimal, ByRef newY As Decimal) As Boolean
		' Finds the point whose distance from (x1, y1) of Hen(currentHen) is La and from (x2, y2)
		' is Lb; Pm picks which side of the edge, and newX/newY are written only on success.
		On Error Resume Next
		
		' A Pm of 0 gives no side to choose, so no point is produced.
		If Hen(currentHen).Pm = 0 Then
            MsgBox("エラー" & vbCrLf & "  図面を別名で保存後、本ソフトを立ち上げなおしてください" & vbCrLf & vbCrLf & _
                "エラー番号 : 1", 0, gsMessageboxTitle)
            SankakuKeisan = False
            Exit Function
        End If
		
		Dim Xa As Double
		Dim Xb As Double
		Dim Ya As Double
		Dim Yb As Double
		Xa = CDbl(Hen(currentHen).x1)
		Xb = CDbl(Hen(currentHen).x2)
		Ya = CDbl(Hen(currentHen).y1)
		Yb = CDbl(Hen(currentHen).y2)
		
		Dim hensouX As Decimal
		Dim hensouY As Decimal
        Dim d As Decimal
		Dim perX, perY As Decimal
		Dim a, b, c As Decimal
		Dim s As Double
		Dim delta As Decimal
		Dim newYd As Double
		
		
		' Subtracting the two circle equations gives the linear relation hensouX*x + hensouY*y =
		' (d + hensouX*perX + hensouY*perY)/2, which is used later to get y from x.
		d = La * La - Lb * Lb
		hensouX = Xb - Xa
		perX = Xa + Xb
		hensouY = Yb - Ya
		perY = Ya + Yb
		
		' a is the squared base length; the check rejects equality too, so a flat triangle such as
		' 3, 4 and 7 is refused rather than computed.
		a = hensouX * hensouX + hensouY * hensouY
		        
		'3辺の長さから三角形が作れない場合の処理
		If a >= (La + Lb) * (La + Lb) Or a <= (La - Lb) * (La - Lb) Then
            MsgBox("三角形 " & GetSankakuBangou(sankakuCount(gnEditSankakuGunIndex) + 1) & " は、" & RoundLineText(a ^ 0.5) & "m," _
                & RoundLineText(Lb) & "m," & RoundLineText(La) & "mでは作成できません。" & vbCrLf & "変更を図面に反映しません。" & vbCrLf & "すべての数値を変更前の状態に戻します。", 0, gsMessageboxTitle)
            SankakuKeisan = False
            Exit Function
        End If
		
		
		' b and c form the quadratic in x obtained by putting the linear relation into the circle
		' around (Xa, Ya); c is its discriminant.
		b = (Ya - perY * 0.5) * hensouY - (d + hensouX * perX) * 0.5
		c = b * b * (hensouX * hensouX - a) _
         + hensouY * hensouY * (a * La * La + Xa * Xa * hensouY * hensouY - 2 * b * hensouX * Xa - Xa * Xa * a)
		
		'判別式がマイナスの場合は計算できない（この場合はルートが生じないため） 2019/01/12
		'         3辺が一直線上にある場合、C=-0.0000XXXXの状態になりエラーとなります。
		If -0.0001 < c And c < 0 Then
			c = 0
		End If
		
		If c < 0 Then
            MsgBox("エラー" & vbCrLf & "  図面を別名で保存後、本ソフトを立ち上げなおしてください" & vbCrLf & vbCrLf & _
				"エラー番号 : 2" & vbCrLf & _
                "SankakuKeisanの判別式" & vbCrLf & _
                " currentHen=" & currentHen & vbCrLf & _
                " Xa=" & Xa & vbCrLf & _
                " Ya=" & Ya & vbCrLf & _
                " Xb=" & Xb & vbCrLf & _
                " Yb=" & Yb & vbCrLf & _
                " La=" & La & vbCrLf & _
                " Lb=" & Lb & vbCrLf & _
				" Lc=" & ((Xa - Xb) ^ 2 + (Ya - Yb) ^ 2) ^ 0.5 & vbCrLf & vbCrLf & _
                " La+Lb=" & La + Lb & vbCrLf & _
                " La-Lb=" & La - Lb, 0, gsMessageboxTitle)
            SankakuKeisan = False
            Exit Function
        End If
		
		' Taking the root here lets the Pm cases differ only by the sign in front of c.
		c = c ^ 0.5
		
		' Example: base (0,0)-(4,0), La = 3, Lb = 5 gives d = -16, b = 0, c = 0, so s = 4 +
		' (-32)/16 - 2 = 0 for both cases.
		Select Case Hen(currentHen).Pm
		
			Case 1
                s = Xb + (d * 0.5 * hensouX - c) / a - hensouX * 0.5
            Case 2
                s = Xb + (d * 0.5 * hensouX + c) / a - hensouX * 0.5
        End Select
		
		
		' With a horizontal base the discriminant term is zero and x is already fixed, but y
		' cannot come from dividing by hensouY, so it is taken from the circle of radius La around
		' A; in the example that is -3 for Pm 1 and +3 for Pm 2, and (0, 3) is indeed 5 from (4,
		' 0).
		If hensouY = 0 Then
			Select Case Hen(currentHen).Pm
				
				Case 1
                    newYd = Ya - Math.Sqrt(La * La - (s - Xa) * (s - Xa))
                Case 2
                    newYd = Ya + Math.Sqrt(La * La - (s - Xa) * (s - Xa))
            End Select
		Else
			' Solves the linear relation from d for y once x = s is known.
			newYd = (d + hensouX * perX + hensouY * perY) * 0.5 - hensouX * s
			newYd = newYd / hensouY
			
		End If
		
		' Both coordinates pass through Yukosuti before they are handed back.
		newX = Yukosuti(s)
		newY = Yukosuti(newYd)
        SankakuKeisan = True

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Function
	
	'-----------------------------------------------------------------------
	'三角形削除を分離
	'-----------------------------------------------------------------------
	Public Function SankakuSakujo(ByVal bShowMessage As Boolean) As Boolean
		' Removes the last triangle of the edited group and merges its edges back into one. When
		' the group becomes empty, its entries are dropped from statusZumen, sankakuCount,
		' henCount and sankakuFile. The return value is True on each early exit and is not set on
		' the full deletion path.
		On Error Resume Next
		Dim da As Integer
		Dim dp As Integer
		Dim henIndex As Integer
        Dim counter As Integer
		Dim i, j As Integer
		
		' A group holding one triangle or none is handled as a whole: it clears the drawing if it
		' is the only group, and otherwise asks for confirmation before the group is emptied
		' below.
		If sankakuCount(gnEditSankakuGunIndex) - sankakuCount(gnEditSankakuGunIndex - 1) <= 1 Then
			'すべての図面データを消去
			If sankakuGunCount = 1 Then
				
				da = 1
				If bShowMessage = True Then
                    ' MsgBox returns 1 for OK and 2 for Cancel; Cancel still returns True but
                    ' leaves the data as it was.
                    da = MsgBox("すべての図面データを消去します。よろしいですか？", 1 + 16 + 32, gsMessageboxTitle)
                End If
				
				If da = 1 Then
					
					sankakuGunCount = 0
                    frmMake.FileNew()
                End If
                SankakuSakujo = True
                Exit Function
			Else
				
				dp = 1
				If bShowMessage = True Then
                    dp = MsgBox("表示中の図面データを消去します。よろしいですか？", 1 + 16 + 32, gsMessageboxTitle)
                End If
				
				' OK falls through, so the single remaining triangle is deleted and the
				' empty-group cleanup below runs.
				If dp = 2 Then
					'20150219
                    SankakuSakujo = True
					Exit Function
				End If
			End If
		End If
		
		Dim kazu As Integer
		kazu = 1
		' MotoHen is stored relative to the group, so the group's starting edge offset henCount(g
		' - 1) is added; kazu counts the edges the triangle inserted, one plus one for each
		' nonzero Akak or Aok.
		henIndex = Sankaku(sankakuCount(gnEditSankakuGunIndex)).MotoHen + henCount(gnEditSankakuGunIndex - 1)
		If Sankaku(sankakuCount(gnEditSankakuGunIndex)).Akak <> 0 Then
			kazu = kazu + 1
		End If
		If Sankaku(sankakuCount(gnEditSankakuGunIndex)).Aok <> 0 Then
			kazu = kazu + 1
		End If
		If Sankaku(sankakuCount(gnEditSankakuGunIndex)).Aok <> 0 Then
			henIndex = henIndex - 1
		End If
		
		' The surviving edge takes the far endpoint of the last inserted edge, so the outline runs
		' straight past the removed triangle.
		Hen(henIndex).x2 = Hen(henIndex + kazu).x2
		Hen(henIndex).y2 = Hen(henIndex + kazu).y2
		' The side flag is reset from SankakuHantei against the removed triangle's third point,
		' which fixes the side SankakuKeisan will use for this edge.
		If SankakuHantei(henIndex, Sankaku(sankakuCount(gnEditSankakuGunIndex)).x3, Sankaku(sankakuCount(gnEditSankakuGunIndex)).y3) = 1 Then
			Hen(henIndex).Pm = 2
		Else
			Hen(henIndex).Pm = 1
		End If
		
		'データの削除なので、削除する先をMotoHen
		SankakuDataDelete(sankakuCount(gnEditSankakuGunIndex))
		' Deleting from the highest index down keeps the lower indexes still to be deleted in
		' place while HenDataDelete shifts later edges down.
		For counter = henIndex + kazu To henIndex + 1 Step -1
			HenDataDelete(counter)
		Next counter
		
        If HyouKazu > 0 Then
            ' The limit is read only after SankakuDataDelete has lowered the boundaries.
            If HyouKazu > sankakuCount(sankakuGunCount + 1) + 1 Then
                HyouKazu = sankakuCount(sankakuGunCount + 1) + 1
            End If
        End If
		
		'三角形がすべてなくなった場合、その三角形群を選択している時は計算できないので
		If sankakuCount(gnEditSankakuGunIndex) - sankakuCount(gnEditSankakuGunIndex - 1) = 0 Then
			'三角形群情報を新し位置へコピー
			For i = gnEditSankakuGunIndex - 1 To sankakuGunCount - 1
				' Clone copies the left object into its argument, so this shifts entries above g -
				' 1 down over the removed group's status.
				statusZumen(i + 1).Clone(statusZumen(i))
			Next
			' With bClear False this call only grows statusZumen, up to index sankakuGunCount.
			RedimObjectStatusClass(statusZumen, sankakuGunCount, False)
			
			'空要素を削除する＝新しい配列を作成する
			For i = gnEditSankakuGunIndex To UBound(sankakuCount) - 1
				' Drops the now-duplicate boundary of the emptied group, and ReDim Preserve then
				' trims the last slot.
				sankakuCount(i) = sankakuCount(i + 1)
			Next
			ReDim Preserve sankakuCount(UBound(sankakuCount) - 1)
			
			'図面データの削除
			For i = henCount(gnEditSankakuGunIndex) To henCount(gnEditSankakuGunIndex - 1) + 1 Step -1
				' The group's own edges, henCount(g - 1) + 1 to henCount(g), are removed from the
				' top down before henCount itself is shifted.
				HenDataDelete(i)
			Next
			
			'henCountの整理
			For i = gnEditSankakuGunIndex To UBound(henCount) - 1
				' Shifting the boundaries down takes the emptied group's end index out of
				' henCount.
				henCount(i) = henCount(i + 1)
			Next
			ReDim Preserve henCount(UBound(henCount) - 1)
			
			'sankakuFileの整理 20170802
			For i = gnEditSankakuGunIndex - 1 To UBound(sankakuFile) - 1
				' Slots 0 and 1 keep their content except MensekiType; from slot 2 upward whole
				' entries shift down one place.
				If i > 1 Then
					sankakuFile(i + 1).Clone(sankakuFile(i))
				Else
					sankakuFile(i).MensekiType = sankakuFile(i + 1).MensekiType
				End If
			Next
			ReDim Preserve sankakuFile(UBound(sankakuFile) - 1)

			sankakuGunCount = sankakuGunCount - 1
			' If the deleted group was the last one, editing moves to the new last group.
			If gnEditSankakuGunIndex - 1 > sankakuGunCount Then
				gnEditSankakuGunIndex = sankakuGunCount + 1
			End If
			
		End If
        If Err.Number <> 0 Then
		Err.Clear()
        End If
    End Function
	
	'図面表示に対する過去モードからの読み込み。 引数：読み込むモード
	Public Function GetSettingHyoukiToOld() As Integer
		' Packs the display settings into one integer: the triangle number mode in the low bits, 8
		' for point mode, and one flag for the edge label mode.
		On Error Resume Next
		Dim rVal As Integer
		
        ' LetSettingHyoukiToNew masks this part with 7, so only values 0 to 7 survive the round
        ' trip.
        rVal = rVal + CInt(geSankakuBangouPrinter)
		If geAddSankaku = genumAddSankaku.ePointMode Then
			rVal = rVal + 8
		End If
		Select Case geHenPrinter
            Case genumHenDisplay.eEng
            Case genumHenDisplay.eNumber
                ' LetSettingHyoukiToNew reads 16 as eNumber and 32 as eNone, the counterparts of
                ' the two constants added here; eEng adds nothing.
                rVal = rVal + PD_COLLATE
            Case genumHenDisplay.eNone
                rVal = rVal + PD_PRINTTOFILE
        End Select
        If Err.Number <> 0 Then
			Err.Clear()
		End If
		GetSettingHyoukiToOld = rVal
    End Function
	
	'引数のモードに設定
	Public Sub LetSettingHyoukiToNew(ByVal nHyouki As Integer)
		' Unpacks the integer written by GetSettingHyoukiToOld; for example 26 gives number mode 2
		' (26 And 7), point mode (26 And 8 = 8) and eNumber (26 And 48 = 16).
		On Error Resume Next
		
        geSankakuBangouPrinter = CType(nHyouki And (1 + 2 + 4), genumSankakuBangouDisplay)

		' geAddSankaku is changed only when bit 8 is set; otherwise it keeps its previous value.
		If (nHyouki And 8) = 8 Then
			geAddSankaku = genumAddSankaku.ePointMode
		End If
		
		' A value of 48 matches no case and leaves geHenPrinter unchanged.
		Select Case nHyouki And (32 + 16)
            Case 0
                geHenPrinter = genumHenDisplay.eEng
            Case 16
                geHenPrinter = genumHenDisplay.eNumber
            Case 32
                geHenPrinter = genumHenDisplay.eNone
        End Select
		
        If Err.Number <> 0 Then
			Err.Clear()
		End If
    End Sub
	
	'2点座標の位置関係により半時計明細位置から求める
	Private Function GetPointToAngle(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double) As Double
		' Returns Atan((Y2 - Y1) / (X1 - X2)), a value in (-π/2, π/2); a vertical pair returns
		' π/2, which avoids the zero divisor.
		On Error Resume Next
		If X1 = X2 Then
			GetPointToAngle = System.Math.PI / 2
		Else
			'        y2 - y1  y軸対称なのでtanθ＝距離/移動量
			' θ=tan-1 ----------
			'        x1 - x2
            GetPointToAngle = System.Math.Atan((Y2 - Y1) / (X1 - X2))
        End If
		If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Function

    Public Sub RedimHyouClass(ByVal n As Integer, ByVal bClear As Boolean)
        ' n is the last index, so the array ends with n + 1 slots; bClear rebuilds every slot,
        ' otherwise the array only grows and never shrinks.
        On Error Resume Next
        Dim m As Integer
        If bClear = True Then
            ReDim Hyou(n)
            For m = 0 To UBound(Hyou)
                Hyou(m) = New ClassHyou
            Next
        Else
            If Not Hyou Is Nothing Then
                m = UBound(Hyou)
            Else
                m = -1
            End If
            ' Only the new slots, from the old upper bound plus one to n, get fresh objects; the
            ' existing ones keep their data.
            If n > m Then
                ReDim Preserve Hyou(n)
                For m = m + 1 To UBound(Hyou)
                    Hyou(m) = New ClassHyou
                Next
            End If
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    '20150219
    Public Sub RedimObjectStatusClass(ByRef listTarget As List(Of ClassObjectStatus), ByVal redimIndex As Integer, ByVal bClear As Boolean)
        ' Same rule as RedimHyouClass for a List: redimIndex is the last index wanted, bClear
        ' rebuilds the list, otherwise missing items are appended and Clear is called on each new
        ' item.
        On Error Resume Next
        Dim n As Integer
        If bClear = True Then
            listTarget.Clear()
            For n = 0 To redimIndex
                listTarget.Add(New ClassObjectStatus)
                listTarget(listTarget.Count - 1).Clear()
            Next
        Else
            If Not listTarget Is Nothing Then
                n = listTarget.Count - 1
            Else
                n = -1
            End If
            If redimIndex > n Then
                For n = n + 1 To redimIndex
                    listTarget.Add(New ClassObjectStatus)
                    listTarget(listTarget.Count - 1).Clear()
                Next
            End If
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Public Sub LoadXmlFigure(ByVal xmlFigureTarget As ClassXmlFigure, ByVal e As genumStatusEtc, ByVal nId As Integer)
        ' The key prefix comes from the figure kind (W, H or S plus nId); other kinds give an
        ' empty id. Counts are added to, not reset, so the target is expected to start with zero
        ' counts.
        On Error Resume Next
        Dim xmlId As String = ""
        Select Case e
            Case genumStatusEtc.eWaku1, genumStatusEtc.eWaku2
                xmlId = "W" & nId.ToString
            Case genumStatusEtc.eHoui
                xmlId = "H" & nId.ToString
            Case genumStatusEtc.eScale
                xmlId = "S" & nId.ToString
        End Select
        xmlFigureTarget.XmlId = xmlId
        xmlFigureTarget.Title = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", xmlId, "TITLE")

        Dim s As String
        Dim nInput As Integer
        'Input情報を読み込む
        For nInput = 1 To 20
            s = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", xmlId, "INPUT" & nInput.ToString)
            ' Blank keys are skipped and loaded items packed together, so INPUT1 and INPUT3 end up
            ' in slots 0 and 1.
            If s.Length > 0 Then
                xmlFigureTarget.InputCount += 1
                xmlFigureTarget.InputData(xmlFigureTarget.InputCount - 1).Input(s, xmlFigureTarget.InputCount - 1)
            End If
        Next

        'Text情報を読み込む
        Dim nText As Integer
        For nText = 1 To 20
            s = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", xmlId, "TEXT" & nText.ToString)
            If s.Length > 0 Then
                xmlFigureTarget.TextCount += 1
                xmlFigureTarget.TextData(xmlFigureTarget.TextCount - 1).Input(s, xmlFigureTarget.TextCount - 1)
            End If
        Next

        'Line情報を読み込む
        Dim nLine As Integer
        For nLine = 1 To 99
            s = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", xmlId, "LINE" & nLine.ToString)
            If s.Length > 0 Then
                xmlFigureTarget.LineCount += 1
                xmlFigureTarget.LineData(xmlFigureTarget.LineCount - 1).Input(s, xmlFigureTarget.LineCount - 1)
            End If
        Next
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Public Sub SaveXmlFigure(ByVal xmlFigureTarget As ClassXmlFigure, ByVal e As genumStatusEtc, ByVal nId As Integer)
        ' Writes item i under key i + 1 with the same prefixes as LoadXmlFigure; the Title is not
        ' written.
        On Error Resume Next
        Dim xmlId As String = ""
        Select Case e
            Case genumStatusEtc.eWaku1, genumStatusEtc.eWaku2
                xmlId = "W" & nId.ToString
            Case genumStatusEtc.eHoui
                xmlId = "H" & nId.ToString
            Case genumStatusEtc.eScale
                xmlId = "S" & nId.ToString
        End Select
        Dim s As String
        Dim nInput, nText, nLine As Integer
        'Input出力
        For nInput = 0 To xmlFigureTarget.InputCount - 1
            s = xmlFigureTarget.InputData(nInput).Output
            If s.Length > 0 Then
                PutXmlSetting(gsAppPath & "HeronZukei.xml", xmlId, "INPUT" & (nInput + 1).ToString, s)
            End If
        Next
        'Inputの空白部分は削除
        For nInput = xmlFigureTarget.InputCount To xmlFigureTarget.InputMaxCount - 1
            ' Blanking keys beyond the current count up to the maximum stops items from an
            ' earlier, longer save from being loaded again.
            If GetXmlSettingStr(gsAppPath & "HeronZukei.xml", xmlId, "INPUT" & (nInput + 1).ToString) <> "" Then
                PutXmlSetting(gsAppPath & "HeronZukei.xml", xmlId, "INPUT" & (nInput + 1).ToString, "")
            End If
        Next

        'Text出力
        For nText = 0 To xmlFigureTarget.TextCount - 1
            s = xmlFigureTarget.TextData(nText).Output
            If s.Length > 0 Then
                PutXmlSetting(gsAppPath & "HeronZukei.xml", xmlId, "TEXT" & (nText + 1).ToString, s)
            End If
        Next
        'Textの空白部分は削除
        For nText = xmlFigureTarget.TextCount To xmlFigureTarget.TextMaxCount - 1
            If GetXmlSettingStr(gsAppPath & "HeronZukei.xml", xmlId, "TEXT" & (nText + 1).ToString) <> "" Then
                PutXmlSetting(gsAppPath & "HeronZukei.xml", xmlId, "TEXT" & (nText + 1).ToString, "")
            End If
        Next

        'Line出力
        For nLine = 0 To xmlFigureTarget.LineCount - 1
            s = xmlFigureTarget.LineData(nLine).Output
            If s.Length > 0 Then
                PutXmlSetting(gsAppPath & "HeronZukei.xml", xmlId, "LINE" & (nLine + 1).ToString, s)
            End If
        Next
        'Lineの空白部分は削除
        For nLine = xmlFigureTarget.LineCount To xmlFigureTarget.LineMaxCount - 1
            If GetXmlSettingStr(gsAppPath & "HeronZukei.xml", xmlId, "LINE" & (nLine + 1).ToString) <> "" Then
                PutXmlSetting(gsAppPath & "HeronZukei.xml", xmlId, "LINE" & (nLine + 1).ToString, "")
            End If
        Next
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Public Sub SankakuDataAdd(ByVal index As Integer)
        ' Opens a free slot at index by shifting every record from index up by one; the slot still
        ' holds a copy of the record that was there until the caller fills it.
        On Error Resume Next
        Dim n As Integer
        Dim temp As Integer
        '最後の配列に㈵を加算して確保
        SankakuRedim(sankakuCount(UBound(sankakuCount)) + 1)

        ' The loop reads the old overall end before the boundaries are updated, so the shift has
        ' to happen first.
        For n = sankakuCount(UBound(sankakuCount)) To index Step -1
            Sankaku(n).Clone(Sankaku(n + 1))
        Next

        '全体個数の更新
        For n = 2 To UBound(sankakuCount)
            ' Every boundary at or above index moves up; with boundaries 5 and 9, inserting at 6
            ' leaves 5 and makes 10.
            If index <= sankakuCount(n) Then
                sankakuCount(n) += 1
            End If
        Next
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    'データの削除で呼び出す場合、
    Public Sub SankakuDataDelete(ByVal index As Integer)
        ' Shifts the records above index down one place and renumbers each moved slot through
        ' GetSankakuBangou; the array keeps its size.
        On Error Resume Next
        Dim n As Integer
        For n = index To sankakuCount(UBound(sankakuCount)) - 1
            Sankaku(n + 1).Clone(Sankaku(n))
            ' Renumbering follows the new position n, so numbers stay in sequence after the gap
            ' closes.
            Sankaku(n).Bangou0 = GetSankakuBangou(n)
        Next
        '全体個数の更新
        For n = 2 To UBound(sankakuCount)
            If index <= sankakuCount(n) Then
                sankakuCount(n) -= 1
            End If
        Next
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    '一覧表の書類泣きは必要
    Public Sub HenDataAdd(ByVal index As Integer)
        ' Same as SankakuDataAdd for edges, except that Hen grows by one past its current upper
        ' bound instead of past the counted total.
        On Error Resume Next
        Dim n As Integer
        '最後の配列に㈵を加算して確保
        ReDim Preserve Hen(UBound(Hen) + 1)

        For n = henCount(UBound(henCount)) To index Step -1
            Hen(n).Clone(Hen(n + 1))
        Next

        '全体個数の更新
        For n = 2 To UBound(henCount)
            If index <= henCount(n) Then
                henCount(n) += 1
            End If
        Next
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    'データの削除で呼び出す場合、
    Public Sub HenDataDelete(ByVal index As Integer)
        ' Same as SankakuDataDelete for edges, without renumbering, and then pulls the shared
        ' currentHen back inside the edited group's range.
        On Error Resume Next
        Dim n As Integer
        For n = index To henCount(UBound(henCount)) - 1
            Hen(n + 1).Clone(Hen(n))
        Next
        '全体個数の更新
        For n = 2 To UBound(henCount)
            If index <= henCount(n) Then
                henCount(n) -= 1
            End If
        Next
        ' After a deletion the shared currentHen may point past the group's new end, so it is
        ' moved to the last edge of that group.
        If currentHen > henCount(gnEditSankakuGunIndex) Then
            currentHen = henCount(gnEditSankakuGunIndex)
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Public Sub CheckMovePoint(ByRef x As Single, ByRef y As Single)
        ' Keeps a point at least 1 mm inside every edge of the paper reported by frmPreview, by
        ' clamping x to [1, Width - 1] and y to [1, Height - 1].
        On Error Resume Next

        Dim size As SizeF
        frmPreview.GetPaperSizeMM(size)

        If x < 1 Then
            x = 1
        End If

        If x > size.Width - 1 Then
            x = size.Width - 1
        End If

        If y < 1 Then
            y = 1
        End If

        If y > size.Height - 1 Then
            y = size.Height - 1
        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    '20150217
    Public Function CalcSankakuGunMensseki(ByVal index As Integer) As Decimal
        ' Adds up the areas of the triangles in group index; an empty group gives 0.
        On Error Resume Next
        Dim dKa, dA, dB, dC As Decimal
        Dim i As Integer
        For i = sankakuCount(index - 1) + 1 To sankakuCount(index)
            ' The base is measured from its endpoints, while the other two sides come from the
            ' stored Aka and Ao lengths; each is rounded with RoundLine before Heron's formula is
            ' applied.
            dA = RoundLine(CalcDistance(Sankaku(i).x1, Sankaku(i).y1, Sankaku(i).x2, Sankaku(i).y2))
            dB = RoundLine(Sankaku(i).Aka)
            dC = RoundLine(Sankaku(i).Ao)
            ' Each area is rounded before it is added, so the total matches the sum of the rounded
            ' per-triangle areas.
            dKa = dKa + RoundArea(CalcHeron(dA, dB, dC))
        Next
        If Err.Number <> 0 Then
            Err.Clear()
        End If
		CalcSankakuGunMensseki = dKa
    End Function

    'ヘロンの公式で面積を求める。
    Public Function CalcHeron(ByVal a As Decimal, ByVal b As Decimal, ByVal c As Decimal) As Decimal
        ' Example: sides 3, 4 and 5 give s = 6 and a product of 6·3·2·1 = 36, so the area is 6,
        ' which is then rounded with RoundArea.
        On Error Resume Next
        Dim s As Decimal
        Dim temp, dKa As Decimal
		'3辺の長さから三角形が作れない場合の処理
		'引数は必ず小数点第二位に丸められた状態で渡される
		s = (a + b + c) * 0.5
		temp = s * (s - a) * (s - b) * (s - c)
		'd = s * (s - a) * (s - b) * (s - c)でd=-0.0004と成ることがあるので、どうにかする 20160102
		If temp < 0 Then
			' Rounded sides of a near-flat triangle can push the product slightly below zero, and
			' that case is reported as area 0 instead of taking a root.
			dKa = 0
			
		Else
			dKa = temp ^ 0.5
            dKa = RoundArea(dKa)
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
		CalcHeron = dKa
    End Function
	
	'2座標間の距離を求める
	Public Function CalcDistance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Decimal
		' Returns the straight-line distance between the two points, passed through Yukosuti and
		' returned as Decimal.
		On Error Resume Next
        CalcDistance = Yukosuti(((x1 - x2) ^ 2 + (y1 - y2) ^ 2) ^ 0.5)
		If Err.Number <> 0 Then
			Err.Clear()
		End If
    End Function

End Module
