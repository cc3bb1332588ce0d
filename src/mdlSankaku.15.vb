' Shared state and geometry helpers for editing triangles (sankaku) built from edges (Hen).
' Callers set inputValue, Hen, henCount and currentHen first. HenSakusei then splits the current
' edge in place at the distances in inputValue and moves currentHen forward. SankakuHantei reports
' which side of an edge a point lies on. GetSankakuBangou turns a triangle number into a bracketed
' label whose style depends on whether the output is the screen or a printout. Each procedure
' swallows runtime errors with On Error Resume Next and clears Err before returning.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid

Module mdlSankaku
	
	'レイアウト
	Friend inputValue As gstructureInputValue
	
	'共通
	Friend Hen() As gstructureHen '新たに導入 2013/09/03
	
	''' <summary>
	''' Edge count per triangle group; HenSakusei reads the entry at gnEditSankakuGunIndex as the
	''' last index when making room for new edges.
	''' </summary>
	Friend henCount() As Integer 'レコード数
	''' <summary>
	''' Index of the edge HenSakusei splits; cases 2 and 3 leave it on the newly made edge after the
	''' split.
	''' </summary>
	Friend currentHen As Integer
	
	
	''' <summary>
	''' Bracket pair for printed labels: the first character opens, the second closes, a single
	''' character is used on both sides, and an empty string gives no brackets.
	''' </summary>
	Friend gsSankakuNameKakko As String
	''' <summary>
	''' Same bracket rule as gsSankakuNameKakko, used when the target is the screen or the input
	''' form.
	''' </summary>
	Friend gsSankakuNameKakkoScreen As String
	
	
	
	
	''' <summary>
	''' Picks the printer or screen style and bracket string from geShowForm, builds the bare label
	''' for n, trims it, then wraps it in brackets unless the style forbids it.
	''' </summary>
	Private Function GetSankakuBangou(ByVal n As Integer) As String
		On Error Resume Next
		
		Dim eSankakuHyoujiControl As genumSankakuBangouDisplay
		Dim s As String
		Select Case geShowForm
			Case genumTargetForm.ePreview, genumTargetForm.ePdf
				eSankakuHyoujiControl = geSankakuBangouPrinter
				s = gsSankakuNameKakko
			Case genumTargetForm.eNone, genumTargetForm.eInput
				eSankakuHyoujiControl = geSankakuBangouScreen
				s = gsSankakuNameKakkoScreen
			Case Else
				eSankakuHyoujiControl = geSankakuBangouPrinter
				s = gsSankakuNameKakko
		End Select
		
		Dim BangouString As String = ""
		Dim bEncloseString As Boolean
		Select Case eSankakuHyoujiControl
			Case genumSankakuBangouDisplay.eNumeric
				' Str puts a leading space before non-negative numbers; the Trim below removes it.
				BangouString = Str(n)
			Case genumSankakuBangouDisplay.eEngUpper
				' Letters cover 1 to 26 (1 gives "A"); from 27 the label falls back to a number
				' counting from 1, so 27 gives "1".
				If n < 27 Then
					BangouString = Chr(n + 64)
				Else
					BangouString = Str(n - 26)
				End If
			Case genumSankakuBangouDisplay.eEngLower
				If n < 27 Then
					BangouString = Chr(n + 96)
				Else
					BangouString = Str(n - 26)
				End If
			Case genumSankakuBangouDisplay.eHiragana
				Select Case n
					Case 0 To 44
						' Half-width kana by code (U+FF70 + n is what Chr(n + 176) gives under the
						' Japanese code page), so the labels do not depend on the system code page.
						BangouString = StrConv(StrConv(ChrW(n + &HFF70), VbStrConv.Wide), VbStrConv.Hiragana)
					Case 45
						BangouString = StrConv(StrConv(ChrW(&HFF66), VbStrConv.Wide), VbStrConv.Hiragana)
					Case 46
						BangouString = StrConv(StrConv(ChrW(&HFF9D), VbStrConv.Wide), VbStrConv.Hiragana)
					' Past the 47 kana slots the numbering restarts, so 47 gives "1".
					Case Else
						BangouString = Str(n - 46)
				End Select
			Case genumSankakuBangouDisplay.eKatakana
				Select Case n
					Case 0 To 44
						BangouString = ChrW(n + &HFF70)
					Case 45
						BangouString = ChrW(&HFF66)
					Case 46
						BangouString = ChrW(&HFF9D)
					Case Else
						BangouString = Str(n - 46)
				End Select
			' Both iroha styles share this hiragana table; the katakana style is converted
			' afterwards.
			Case genumSankakuBangouDisplay.eIrohaHiragana, genumSankakuBangouDisplay.eIrohaKatakana
				Select Case n
					Case 1 : BangouString = "い"
					Case 2 : BangouString = "ろ"
					Case 3 : BangouString = "は"
					Case 4 : BangouString = "に"
					Case 5 : BangouString = "ほ"
					Case 6 : BangouString = "へ"
					Case 7 : BangouString = "と"
					Case 8 : BangouString = "ち"
					Case 9 : BangouString = "り"
					Case 10 : BangouString = "ぬ"
					Case 11 : BangouString = "る"
					Case 12 : BangouString = "を"
					Case 13 : BangouString = "わ"
					Case 14 : BangouString = "か"
					Case 15 : BangouString = "よ"
					Case 16 : BangouString = "た"
					Case 17 : BangouString = "れ"
					Case 18 : BangouString = "そ"
					Case 19 : BangouString = "つ"
					Case 20 : BangouString = "ね"
					Case 21 : BangouString = "な"
					Case 22 : BangouString = "ら"
					Case 23 : BangouString = "む"
					Case 24 : BangouString = "う"
					Case 25 : BangouString = "ゐ"
					Case 26 : BangouString = "の"
					Case 27 : BangouString = "お"
					Case 28 : BangouString = "く"
					Case 29 : BangouString = "や"
					Case 30 : BangouString = "ま"
					Case 31 : BangouString = "け"
					Case 32 : BangouString = "ふ"
					Case 33 : BangouString = "こ"
					Case 34 : BangouString = "え"
					Case 35 : BangouString = "て"
					Case 36 : BangouString = "あ"
					Case 37 : BangouString = "さ"
					Case 38 : BangouString = "き"
					Case 39 : BangouString = "ゆ"
					Case 40 : BangouString = "め"
					Case 41 : BangouString = "み"
					Case 42 : BangouString = "し"
					Case 43 : BangouString = "ゑ"
					Case 44 : BangouString = "ひ"
					Case 45 : BangouString = "も"
					Case 46 : BangouString = "せ"
					Case 47 : BangouString = "す"
					Case 48 : BangouString = "ん"
					' Beyond the 48 iroha entries the numbering restarts (49 gives "1"), while
					' zero or negative n gives an empty label.
					Case Is > 48 : BangouString = Str(n - 48)
					Case Else : BangouString = ""
				End Select
				' Converts to katakana, then to half-width, so it matches the half-width output of
				' the plain katakana style.
				If eSankakuHyoujiControl = genumSankakuBangouDisplay.eIrohaKatakana Then
					BangouString = StrConv(StrConv(BangouString, VbStrConv.Katakana), VbStrConv.Narrow)
				End If
			Case genumSankakuBangouDisplay.eNumericMaru
				Select Case n
					Case 1 : BangouString = "①"
					Case 2 : BangouString = "②"
					Case 3 : BangouString = "③"
					Case 4 : BangouString = "④"
					Case 5 : BangouString = "⑤"
					Case 6 : BangouString = "⑥"
					Case 7 : BangouString = "⑦"
					Case 8 : BangouString = "⑧"
					Case 9 : BangouString = "⑨"
					Case 10 : BangouString = "⑩"
					Case 11 : BangouString = "⑪"
					Case 12 : BangouString = "⑫"
					Case 13 : BangouString = "⑬"
					Case 14 : BangouString = "⑭"
					Case 15 : BangouString = "⑮"
					Case 16 : BangouString = "⑯"
					Case 17 : BangouString = "⑰"
					Case 18 : BangouString = "⑱"
					Case 19 : BangouString = "⑲"
					Case 20 : BangouString = "⑳"
					Case 21 : BangouString = "㉑"
					Case 22 : BangouString = "㉒"
					Case 23 : BangouString = "㉓"
					Case 24 : BangouString = "㉔"
					Case 25 : BangouString = "㉕"
					Case 26 : BangouString = "㉖"
					Case 27 : BangouString = "㉗"
					Case 28 : BangouString = "㉘"
					Case 29 : BangouString = "㉙"
					Case 30 : BangouString = "㉚"
					Case 31 : BangouString = "㉛"
					Case 32 : BangouString = "㉜"
					Case 33 : BangouString = "㉝"
					Case 34 : BangouString = "㉞"
					Case 35 : BangouString = "㉟"
					Case 36 : BangouString = "㊱"
					Case 37 : BangouString = "㊲"
					Case 38 : BangouString = "㊳"
					Case 39 : BangouString = "㊴"
					Case 40 : BangouString = "㊵"
					Case 41 : BangouString = "㊶"
					Case 42 : BangouString = "㊷"
					Case 43 : BangouString = "㊸"
					Case 44 : BangouString = "㊹"
					Case 45 : BangouString = "㊺"
					Case 46 : BangouString = "㊻"
					Case 47 : BangouString = "㊼"
					Case 48 : BangouString = "㊽"
					Case 49 : BangouString = "㊾"
					Case 50 : BangouString = "㊿"
					' Unlike the other styles, numbers over 50 are not offset, so 51 gives "51".
					Case Is > 50 : BangouString = Str(n)
					Case Else : BangouString = ""
				End Select
			Case genumSankakuBangouDisplay.eNone
				BangouString = ""
		End Select
		
		BangouString = BangouString.Trim()
		' Circled numbers already carry their own frame, so n up to 50 in that style, including an
		' empty label for n ≤ 0, gets no brackets.
		bEncloseString = True
		If eSankakuHyoujiControl = genumSankakuBangouDisplay.eNone Then
			bEncloseString = False
		ElseIf eSankakuHyoujiControl = genumSankakuBangouDisplay.eNumericMaru And n <= 50 Then
			bEncloseString = False
		End If
		'三角名のカッコの設定
		If bEncloseString = True Then
			' Example: with s = "()" and uppercase style, n = 3 gives "(C)"; with s = "[" it gives
			' "[C[".
			If s.Length = 1 Then
				BangouString = s + BangouString + s
			ElseIf s.Length > 1 Then
				BangouString = s.Substring(0, 1) + BangouString + s.Substring(1, 1)
			End If
		End If
		' Clears any error swallowed above so it does not reach the caller through Err.
		If Err.Number <> 0 Then
			Err.Clear()
		End If
		GetSankakuBangou = BangouString
	End Function
	
	'三角を新規に導入2013/08/30
	'       1
	'       ▲
	'      /｜\
	'     / ｜　\
	'   2 / ｜　 ＼
	'    ／ 5...6　　＼
	'  ／    ｜   　  　＼
	' △――△――△――▽
	'3    4    7    8       9
	
	'次の点数は16
	'頂点4つ（1,3,8,9）
	'三角定規型3つ目
	'  ▲
	'  |＼
	'  |　＼
	'  |   　＼
	'  |＿＿  　＼
	'  △――△　　▽
	'(8,7) 方向は左上　（2 に対して、6点のとき方向は右上）
	Friend Sub HenSakusei()
		' Splits Hen(currentHen) at inputValue.Akak (measured back from the end) and/or
		' inputValue.Aok (measured from the start). It inserts one or two edges right after it and
		' keeps the chain joined end to start.
		On Error Resume Next
		
		Dim L As Decimal
		Dim n1 As Integer
		Dim patanNo As Integer
		
		' L is the current edge's length; each offset below is the unit direction (difference / L)
		' times a distance.
		L = CalcDistance(Hen(currentHen).x2, Hen(currentHen).y2, Hen(currentHen).x1, Hen(currentHen).y1)
		
		' Bit 1 marks a nonzero Akak and bit 2 a nonzero Aok, so 3 means both cut points are used.
		patanNo = 0
		If inputValue.Akak <> 0 Then
			patanNo = 1
		End If
		If inputValue.Aok <> 0 Then
			patanNo = patanNo + 2
		End If
		
		Select Case patanNo
			Case 0
			Case 1
				HenDataAdd(henCount(gnEditSankakuGunIndex))
				'新しくできる1本辺を、挿入したい場所から１つ後ろにずらす
				For n1 = henCount(gnEditSankakuGunIndex) To currentHen + 1 Step -1
					Hen(n1 - 1).Clone(Hen(n1))
				Next 
				'元の1本辺を半分にする
				Hen(currentHen).x2 = Yukosuti(Hen(currentHen).x2 + ((Hen(currentHen).x1 - Hen(currentHen).x2) / L) * inputValue.Akak)
				Hen(currentHen).y2 = Yukosuti(Hen(currentHen).y2 + ((Hen(currentHen).y1 - Hen(currentHen).y2) / L) * inputValue.Akak)
				'From側同士をセットする
				Hen(currentHen + 1).x1 = Hen(currentHen).x2
				Hen(currentHen + 1).y1 = Hen(currentHen).y2
				' A negative Akak puts the cut past the old end, so the new edge runs backward and
				' its Pm value 1 or 2 is swapped.
				If inputValue.Akak < 0 Then
					Select Case Hen(currentHen + 1).Pm
						Case 1
							Hen(currentHen + 1).Pm = 2
						Case 2
							Hen(currentHen + 1).Pm = 1
					End Select
				End If
			Case 2
				HenDataAdd(henCount(gnEditSankakuGunIndex))
				'新しくできる1本辺を、挿入したい場所から１つ後ろにずらす
				For n1 = henCount(gnEditSankakuGunIndex) To currentHen + 1 Step -1
					Hen(n1 - 1).Clone(Hen(n1))
				Next 
				'元の1本辺を半分(3ｃｍ)にする
				Hen(currentHen).x2 = Yukosuti(Hen(currentHen).x1 - ((Hen(currentHen).x1 - Hen(currentHen).x2) / L) * inputValue.Aok)
				Hen(currentHen).y2 = Yukosuti(Hen(currentHen).y1 - ((Hen(currentHen).y1 - Hen(currentHen).y2) / L) * inputValue.Aok)
				'From側同士をセットする（新しい辺のスタート点と元の辺の終了点を一致させる）
				Hen(currentHen + 1).x1 = Hen(currentHen).x2
				Hen(currentHen + 1).y1 = Hen(currentHen).y2
				'元の辺をマイナス方向にする
				If inputValue.Aok < 0 Then
					' The new edge still holds the original Pm, so the shortened edge takes the
					' opposite value.
					Select Case Hen(currentHen + 1).Pm
						Case 1
							Hen(currentHen).Pm = 2
						Case 2
							Hen(currentHen).Pm = 1
					End Select
				End If
				currentHen = currentHen + 1
			Case 3
				' Two records are added, one for each cut point, and every later edge shifts back
				' by two.
				HenDataAdd(henCount(gnEditSankakuGunIndex))
				HenDataAdd(henCount(gnEditSankakuGunIndex))
				'新しくできる1本辺を、挿入したい場所から2つ後ろにずらす
				For n1 = henCount(gnEditSankakuGunIndex) To currentHen + 2 Step -1
					Hen(n1 - 2).Clone(Hen(n1))
				Next 
				'2ｃｍ側に複写する
				Hen(currentHen + 1) = Hen(currentHen)
				'Xc点を新規に定める（Xc 1.5このとき、2cmの側の2点目)：ドットくん左下
				Hen(currentHen + 1).x1 = Yukosuti(Hen(currentHen).x1 - ((Hen(currentHen).x1 - Hen(currentHen + 2).x2) / L) * inputValue.Aok)
				Hen(currentHen + 1).y1 = Yukosuti(Hen(currentHen).y1 - ((Hen(currentHen).y1 - Hen(currentHen + 2).y2) / L) * inputValue.Aok)
				'Xc'点を新規に定める（Xc'1cmこのとき)3cmの側の１点目
				Hen(currentHen + 2).x1 = Yukosuti(Hen(currentHen).x2 + ((Hen(currentHen).x1 - Hen(currentHen + 2).x2) / L) * inputValue.Akak)
				Hen(currentHen + 2).y1 = Yukosuti(Hen(currentHen).y2 + ((Hen(currentHen).y1 - Hen(currentHen + 2).y2) / L) * inputValue.Akak)
				'お尻ではなく矢筈をセットする
				Hen(currentHen).x2 = Hen(currentHen + 1).x1
				Hen(currentHen).y2 = Hen(currentHen + 1).y1
				Hen(currentHen + 1).x2 = Hen(currentHen + 2).x1
				Hen(currentHen + 1).y2 = Hen(currentHen + 2).y1
				'プラスマイナス方向を反転 
				If inputValue.Akak < 0 Then
					' A negative Akak makes the last edge run backward, so its Pm is swapped.
					Select Case Hen(currentHen + 2).Pm
						Case 1
							Hen(currentHen + 2).Pm = 2
						Case 2
							Hen(currentHen + 2).Pm = 1
					End Select
				End If
				' A negative Aok makes the first edge take the opposite of the middle edge's Pm.
				If inputValue.Aok < 0 Then
					Select Case Hen(currentHen + 1).Pm
						Case 1
							Hen(currentHen).Pm = 2
						Case 2
							Hen(currentHen).Pm = 1
					End Select
				End If
				' Leaves currentHen on the middle edge.
				currentHen = currentHen + 1
		End Select
		
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	'三角判定
	Friend Function SankakuHantei(ByVal n As Integer, ByVal Xc As Double, ByVal Yc As Double) As Integer
		' Returns 1 or 2 for the side of edge n on which (Xc, Yc) lies. The endpoints are first
		' ordered so that Y2 ≥ Y1, which makes the answer independent of the edge's direction.
		On Error Resume Next
		Dim X1 As Double
		Dim Y1 As Double
		Dim X2 As Double
		Dim Y2 As Double
		
		If Hen(n).y2 > Hen(n).y1 Then
			X1 = Hen(n).x1
			Y1 = Hen(n).y1
			X2 = Hen(n).x2
			Y2 = Hen(n).y2
		Else
			X1 = Hen(n).x2
			Y1 = Hen(n).y2
			X2 = Hen(n).x1
			Y2 = Hen(n).y1
		End If
		'点Ｃの座標を導くと
		'XC = X1 + (YC - Y1) X (X2 - X1) / (Y2 - Y1)
		'この式を変形っと
		'XC - X1 = （YC - Y1) X (X2 - X1) / (Y2 - Y1)
		'xc1-x1=(yc1-y1)x(x2-x1)/(y2-y1)
		If Yukosuti(Y2) = Yukosuti(Y1) Then
			' For a horizontal edge the test is only above (1) or not above (2).
			If Y1 < Yc Then
				SankakuHantei = 1
			Else
				SankakuHantei = 2
			End If
		Else
			' Cross-product test: 1 when the point is right of the line at height Yc, and 2 when
			' it is left or on the line. Example: for the edge (0,0)-(0,10), the point (5,5) gives
			' 50 > 0, so the result is 1.
			If (Xc - X1) * (Y2 - Y1) > (Yc - Y1) * (X2 - X1) Then
				SankakuHantei = 1
			Else
				SankakuHantei = 2
			End If
		End If
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Function
End Module
