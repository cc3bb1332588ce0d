' Computes where the labels of each triangle in a triangle group are drawn, and keeps the triangle
' and edge arrays in step when a triangle is added or a group's first triangle is rebuilt.
' TriangleNameTuke sets each triangle's number text (Bangou0) and side texts (Bangou1–3).
' TriangleNameIti then measures those texts, so the texts should be set first. TriangleNameIti
' maps each vertex into screen, preview or PDF coordinates, centres the number on the centroid and
' places each side label through HenDoko or HenDokoPdf. It stores the results in the
' SMX/SMY/SLX/SLY/SLA arrays of each Sankaku entry. SankakuTuika and SankakuFirstKousin get a
' third vertex from SankakuKeisan and rewrite the neighbouring Hen entries, and every routine
' clears Err on its way out instead of raising.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Module mdlSankaku

    ''' <summary>
    ''' Recomputes label positions for groups 1 through sankakuGunCount; a count of zero or less
    ''' makes the loop run no times, and group 0 is never visited.
    ''' </summary>
    Friend Sub TriangleNameItiAll()
        On Error Resume Next

        For LL1 As Integer = 1 To sankakuGunCount
            TriangleNameIti(LL1)
        Next LL1

        ' Clears any leftover error so a caller testing Err.Number afterwards does not see a
        ' failure from inside the loop.
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
	''' 三角形の名前の名前を表示する位置を計算する
	''' </summary>
    ''' <param name="targetGunIndex">三角グループIndex</param>
    ''' <remarks></remarks>
    Friend Sub TriangleNameIti(ByVal targetGunIndex As Integer)
        ' Works in three stages: pick the status and label mode from geShowForm, pick the
        ' rotation, scale and origin for that output, then walk the group's triangles writing the
        ' number position (index 0) and side positions (indexes 1–3).
        On Error Resume Next

        Dim Ch1X As Double
        Dim Ch1Y As Double
        Dim Ch2X As Double
        Dim Ch2Y As Double
        Dim Ch3X As Double
        Dim Ch3Y As Double
        Dim geDir As Integer
        Dim bPrint As Boolean
        Dim chX As Double
        Dim chY As Double
        Dim cos1 As Double
        Dim sin1 As Double
		Dim scale1 As Single
		Dim scalePicX1 As Single
		Dim scalePicY1 As Single
		Dim scaleAllPaper As Single
		Dim fontSize As Single
		Dim scaleText As Single
		Dim textX As Double
		Dim textY As Double
        Dim targetStaus As ClassObjectStatus
        Dim targetHenDisplay As genumHenDisplay
		Dim MAngle As Double
		Dim listBangou As List(Of String) = New List(Of String)
		Dim Bangou As String
		Dim henX1, henY1 As Double
		Dim henX2, henY2 As Double
		Dim henX3, henY3 As Double

        ' Group index 0 has no triangles of its own, so it is skipped rather than read as a range.
        If targetGunIndex = 0 Then Exit Sub

        ' Guards the screen branches below, where scale1 comes from viewScale and every vertex is
        ' divided by it.
        If viewScale = 0 Then viewScale = 1

        'っせんとグループの端点座標位置　(mm)
        Select Case geShowForm
            ' Preview and PDF read the group's own drawing status and the printer label setting;
            ' none and input read the shared input status and the screen label setting, so screen
            ' and print can label sides differently.
            Case genumTargetForm.ePreview, genumTargetForm.ePdf
                targetStaus = statusZumen(targetGunIndex)
                targetHenDisplay = geHenPrinter
            Case genumTargetForm.eNone, genumTargetForm.eInput
                targetStaus = statusInput
                targetHenDisplay = geHenScreen
            Case Else
                targetStaus = statusZumen(targetGunIndex)
                targetHenDisplay = geHenPrinter
        End Select

        'スケールと原点座標位置　(mm)
		Select Case geShowForm
			Case genumTargetForm.ePreview
                ' Angle divided by wDegToRad is passed straight to Cos and Sin, so MAngle is in
                ' radians; the same MAngle later turns the leader offsets so they follow the
                ' rotated drawing.
                MAngle = targetStaus.Angle / wDegToRad
                cos1 = System.Math.Cos(MAngle)
                sin1 = System.Math.Sin(MAngle)
				' Preview converts millimetres to pixels via the inch factors and then applies the
				' paper scale; scale1 turns the input scale into a divisor, so a previewInputScale
				' of 1000 gives scale1 = 1.
				scaleAllPaper = 1.0# * gwConvertMmToInch / gwConvertPixelToInch * printPaperScale
				scale1 = previewInputScale * 1.0E-03
				scalePicX1 = -targetStaus.X
				scalePicY1 = targetStaus.Y
				fontSize = targetStaus.FontSize
				scaleText = printPaperScale
			Case genumTargetForm.ePdf
                MAngle = targetStaus.Angle / wDegToRad
                cos1 = System.Math.Cos(MAngle)
                sin1 = System.Math.Sin(MAngle)
				scaleAllPaper = 1.0#
				scale1 = previewInputScale * 1.0E-03
				scalePicX1 = -targetStaus.X
				scalePicY1 = targetStaus.Y
				fontSize = targetStaus.FontSize
				' PDF keeps millimetre units (scaleAllPaper 1), so text sizes measured in pixels
				' are turned into millimetres with gwConvertPixelToMm.
				scaleText = CSng(gwConvertPixelToMm)
			Case genumTargetForm.eInput
                MAngle = 0
				cos1 = 1
				sin1 = 0
				scaleAllPaper = 1
				scale1 = viewScale
				scalePicX1 = viewPointCenterX
				scalePicY1 = viewPointCenterY
				fontSize = targetStaus.FontSize
				scaleText = 1
			Case Else
                MAngle = 0
				cos1 = 1
				sin1 = 0
				scaleAllPaper = 1
				scale1 = viewScale
				scalePicX1 = viewPointCenterX
				scalePicY1 = viewPointCenterY
				fontSize = targetStaus.FontSize
				scaleText = 1
		End Select

		' Builds the style bit by bit from the status flags, starting from no style, so any mix of
		' strikeout, bold, italic and underline is allowed.
		Dim fntSty1 As FontStyle = CType(0, FontStyle)
		If targetStaus.FontStrikethrough Then
			fntSty1 = fntSty1 Or FontStyle.Strikeout
		End If
		If targetStaus.FontBold Then
			fntSty1 = fntSty1 Or FontStyle.Bold
		End If
		If targetStaus.FontItalic Then
			fntSty1 = fntSty1 Or FontStyle.Italic
		End If
		If targetStaus.FontUnderline Then
			fntSty1 = fntSty1 Or FontStyle.Underline
		End If
		' Disposed after the loop; On Error Resume Next carries on past a failing step.
		Dim font1 As Font = New Font(targetStaus.FontName, fontSize, fntSty1)


		' Triangles of group g occupy Sankaku indexes sankakuCount(g)+1 through sankakuCount(g+1);
		' if the two counts are equal the loop runs no times.
		For LL1 As Integer = sankakuCount(targetGunIndex) + 1 To sankakuCount(targetGunIndex + 1)
				' Vertices are rotated by MAngle, divided by scale1, offset from the origin and
				' scaled; in input mode with viewScale 2, centre (100, 400) and vertex (500, 300),
				' Ch1X = 500/2 − 100 = 150 and Ch1Y = 400 − 300/2 = 250, so Y is flipped.
				With Sankaku(LL1)
					'頂点 (ピクセル)
					Ch1X = ((.x1 * cos1 + .y1 * sin1) / scale1 - scalePicX1) * scaleAllPaper
					Ch1Y = (scalePicY1 - (.y1 * cos1 - .x1 * sin1) / scale1) * scaleAllPaper
					Ch2X = ((.x2 * cos1 + .y2 * sin1) / scale1 - scalePicX1) * scaleAllPaper
					Ch2Y = (scalePicY1 - (.y2 * cos1 - .x2 * sin1) / scale1) * scaleAllPaper
					Ch3X = ((.x3 * cos1 + .y3 * sin1) / scale1 - scalePicX1) * scaleAllPaper
					Ch3Y = (scalePicY1 - (.y3 * cos1 - .x3 * sin1) / scale1) * scaleAllPaper
					'座標基点値
					chX = (Ch1X + Ch2X + Ch3X) / 3 - GetTextClientWidth(.Bangou0, font1) * 0.5 * scaleText
					' The number is centred on the centroid by subtracting half its measured size;
					' vertices with X of 0, 30 and 60 and a text width of 20 at scaleText 1 give
					' chX = 30 − 10 = 20.
					chY = (Ch1Y + Ch2Y + Ch3Y) / 3 - GetTextClientHeight(.Bangou0, font1) * 0.5 * scaleText


					' SMX/SMY keep the anchor before any leader; SLX/SLY get the anchor moved by
					' length SLL at angle SLT plus the drawing rotation, scaled like the vertices.
					.SLA(0) = 0 '角度(常にゼロ度)
					.SMX(0) = chX '座標基点X
					.SMY(0) = chY '座標基点Y
					' A zero SLL means no leader, so SLX/SLY equal SMX/SMY.
					If .SLL(0) Then
						chX = chX + Cos(.SLT(0) + MAngle) * .SLL(0) / scale1 * scaleAllPaper
						chY = chY + Sin(.SLT(0) + MAngle) * .SLL(0) / scale1 * scaleAllPaper
					End If
					.SLX(0) = CSng(chX)
					.SLY(0) = CSng(chY)

                    ' Each pass rotates the vertex roles so (henX1, henY1)→(henX2, henY2) is the
                    ' side being labelled and (henX3, henY3) is the opposite vertex: side 1 runs
                    ' from vertex 1 to 2, side 2 from 2 to 3 and side 3 from 3 to 1.
                    For geDir = 1 To 3
                        Select Case geDir
                            Case 1
                                Bangou = .Bangou1
                                henX1 = Ch1X : henY1 = Ch1Y : henX2 = Ch2X : henY2 = Ch2Y : henX3 = Ch3X : henY3 = Ch3Y
                            Case 2
                                Bangou = .Bangou2
                                henX1 = Ch2X : henY1 = Ch2Y : henX2 = Ch3X : henY2 = Ch3Y : henX3 = Ch1X : henY3 = Ch1Y
                            Case Else
                                Bangou = .Bangou3
                                henX1 = Ch3X : henY1 = Ch3Y : henX2 = Ch1X : henY2 = Ch1Y : henX3 = Ch2X : henY3 = Ch2Y
                        End Select

                        '１画面２画面
                        Select Case targetHenDisplay
                            ' With no side labels, bPrint stays False and all three sides get the
                            ' −1 markers below.
                            Case genumHenDisplay.eNone
                                bPrint = False
                            ' Letter labels are always drawn at zero angle and on every side, with
                            ' no duplicate check.
                            Case genumHenDisplay.eEng
                                bPrint = True
                                .SLA(geDir) = 0
                            Case genumHenDisplay.eNumber
                                ' A side shared by two triangles of this group is labelled once.
                                ' Keys are the endpoints rounded by Yukosuti, and only the forward
                                ' order is stored, so both orders are tested. For example,
                                ' (0,0)→(10,0) stores "0;0;10;0", and a neighbour running
                                ' (10,0)→(0,0) builds that same text as its reversed key and is
                                ' skipped. listBangou is local, so sides are only matched within
                                ' one call.
                                Dim key1 As String = String.Join(";", {Yukosuti(henX2).ToString(), Yukosuti(henY2).ToString(), Yukosuti(henX1).ToString(), Yukosuti(henY1).ToString()})
                                If listBangou.Contains(key1) = True Then
                                    bPrint = False
                                Else
                                    key1 = String.Join(";", {Yukosuti(henX1).ToString(), Yukosuti(henY1).ToString(), Yukosuti(henX2).ToString(), Yukosuti(henY2).ToString()})
                                    If listBangou.Contains(key1) = True Then
                                        bPrint = False
                                    Else
                                        bPrint = True
                                        listBangou.Add(key1)
                                    End If
                                End If
                                If bPrint = True Then
                                    ' The text angle is always measured from the endpoint with the
                                    ' smaller X to the other one, whichever way the side runs.
                                    .SLA(geDir) = CSng(IIf(henX1 > henX2, GetPointToAngle(henX2, henY2, henX1, henY1), GetPointToAngle(henX1, henY1, henX2, henY2)))
                                End If
                        End Select
                        ' chX and chY are reused here as the measured text width and height,
                        ' scaled like the centre label.
                        If bPrint Then
                            '文字列長さ　(ピクセル)
                            chX = GetTextClientWidth(Bangou, font1) * scaleText
                            chY = GetTextClientHeight(Bangou, font1) * scaleText
                            ' Only PDF output uses HenDokoPdf; every other form, including the
                            ' Else branch, uses HenDoko.
                            Select Case geShowForm
                                Case genumTargetForm.ePreview, genumTargetForm.eNone, genumTargetForm.eInput
                                    HenDoko(chX, chY, henX1, henX2, henX3, henY1, henY2, henY3, .SLA(geDir), textX, textY)
                                Case genumTargetForm.ePdf
                                    HenDokoPdf(chX, chY, henX1, henX2, henX3, henY1, henY2, henY3, .SLA(geDir), textX, textY)
                                Case Else
                                    HenDoko(chX, chY, henX1, henX2, henX3, henY1, henY2, henY3, .SLA(geDir), textX, textY)
                            End Select

                            .SMX(geDir) = CSng(textX)
                            .SMY(geDir) = CSng(textY)
                            If .SLL(geDir) Then
                                textX = textX + Cos(.SLT(geDir) + MAngle) * .SLL(geDir) / scale1 * scaleAllPaper
                                textY = textY + Sin(.SLT(geDir) + MAngle) * .SLL(geDir) / scale1 * scaleAllPaper
                            End If
                            .SLX(geDir) = CSng(textX)
                            .SLY(geDir) = CSng(textY)
                        Else
                            ' A −1 in all four position arrays marks a side that has no label.
                            .SMX(geDir) = -1
                            .SMY(geDir) = -1
                            .SLX(geDir) = -1
                            .SLY(geDir) = -1
                        End If
                    Next geDir
                End With
            Next LL1
            ' The font is shared by every measurement in the loop and is released only after the
            ' last triangle.
            If font1 IsNot Nothing Then
                font1.Dispose()
            End If

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Places one side label. A→B is the side, C the opposite vertex, Tw/Th the text size and Angle
    ''' the text angle. The side is classified by where C lies relative to it (encPos 1–8, which is
    ''' also returned), and the label point is written to newX1/newY1. X1 and Y1 start from Ax+Bx
    ''' and Ay+By (twice the midpoint) and are halved at the end, so every offset below lands at
    ''' half its written size.
    ''' </summary>
    Private Function HenDoko(ByVal Tw As Double, ByVal Th As Double, ByVal Ax As Double, ByVal Bx As Double, ByVal Cx As Double, ByVal Ay As Double, ByVal By As Double, ByVal Cy As Double, ByVal Angle As Double, ByRef newX1 As Double, ByRef newY1 As Double) As Integer
        On Error Resume Next

		'for 1画面
        Dim encPos As Integer
        Dim X1 As Double
        Dim Y1 As Double
        ' A vertical side gives 2 when C is to its left and 1 otherwise; a horizontal side gives 4
        ' when C has the larger Y and 3 otherwise.
        If Ax = Bx Then
            If Ax > Cx Then
                encPos = 2
            Else
                encPos = 1
            End If
        ElseIf Ay = By Then
            If Ay < Cy Then
                encPos = 4
            Else
                encPos = 3
            End If
        Else
            ' f(x,y) = (By−Ay)x + (Ax−Bx)y − Ax·By + Bx·Ay is zero on line AB, and its sign tells
            ' the side. C's sign is compared with the point one unit left of A and then with the
            ' point one unit along +Y from A. For A(0,0), B(10,10), C(0,10): f = 10x − 10y, f(C) =
            ' −100, f(−1,0) = −10 and f(0,1) = −10, all negative, so encPos = 6.
            If Math.Sign(CDec((By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay)) = Math.Sign(CDec((By - Ay) * (Ax - 1) + (Ax - Bx) * Ay - Ax * By + Bx * Ay)) Then
                If Math.Sign(CDec((By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay)) = Math.Sign(CDec((By - Ay) * Ax + (Ax - Bx) * (Ay + 1) - Ax * By + Bx * Ay)) Then
                    encPos = 6
                Else
                    encPos = 5
                End If
            Else
                ' Here C lies on the other side from the point left of A; the +Y test then splits
                ' the result into 7 and 8.
                If Math.Sign(CDec(By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay) = Math.Sign(CDec((By - Ay) * Ax + (Ax - Bx) * (Ay + 1) - Ax * By + Bx * Ay)) Then
                    encPos = 7
                Else
                    encPos = 8
                End If
            End If
        End If
        '１画面２画面
        Dim targetHenDisplay As genumHenDisplay
        ' Uses the same form-to-setting mapping as TriangleNameIti, so both agree on which label
        ' mode is active.
        Select Case geShowForm
            Case genumTargetForm.ePreview, genumTargetForm.ePdf
                targetHenDisplay = geHenPrinter
            Case genumTargetForm.eNone, genumTargetForm.eInput '画面
                targetHenDisplay = geHenScreen
            Case Else
                targetHenDisplay = geHenPrinter
        End Select
        Select Case targetHenDisplay
            Case genumHenDisplay.eNone
            Case genumHenDisplay.eEng
                ' For letters, rd3 is the angle of A→B and Link2 the larger text dimension; cases
                ' 5–8 push the letter Link2 along (sin rd3, cos rd3), with the sign set by which
                ' side C lies on.
                Dim rd3 As Double = GetPointToAngle(Ax, Ay, Bx, By)
                Dim Link2 As Double = ThatsNullNumDouble(IIf(Tw > Th, Tw, Th))
                Select Case encPos
                    Case 0 : MsgBox("エラー" & vbNewLine & "  図面を別名で保存後、本ソフトを立ち上げなおしてください" & vbNewLine & vbNewLine & "エラー番号 : 8" & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax, , gsMessageboxTitle)
                    ' Example for case 1 with A(10,0), B(10,40), Tw 8 and Th 6: X1 = 24 and Y1 =
                    ' 34, halved to (12, 17), which is the midpoint (10, 20) moved by Tw/4 and
                    ' −Th/2.
                    Case 1 : X1 = Ax + Bx + Tw * 0.5 : Y1 = Ay + By - Th
                    Case 2 : X1 = Ax + Bx - Tw * 2.5 : Y1 = Ay + By - Th
                    Case 3 : X1 = Ax + Bx - Tw : Y1 = Ay + By - Th * 2
                    Case 4 : X1 = Ax + Bx - Tw : Y1 = Ay + By + Th * 0.5
                    Case 5 : X1 = Ax + Bx - Link2 * Math.Sin(rd3) - Tw : Y1 = Ay + By - Link2 * Math.Cos(rd3) - Th
                    Case 6 : X1 = Ax + Bx + Link2 * Math.Sin(rd3) - Tw : Y1 = Ay + By + Link2 * Math.Cos(rd3) - Th
                    Case 7 : X1 = Ax + Bx + Link2 * Math.Sin(rd3) - Tw : Y1 = Ay + By + Link2 * Math.Cos(rd3) - Th
                    Case 8 : X1 = Ax + Bx - Link2 * Math.Sin(rd3) - Tw : Y1 = Ay + By - Link2 * Math.Cos(rd3) - Th
                End Select
            Case genumHenDisplay.eNumber
                Select Case encPos
                    ' Only encPos 0 is reported; it is reached only when none of the
                    ' classification branches above set a value.
                    Case 0 : ErrorShori("frmMake-HenDoko")
                    ' For numbers on vertical or horizontal sides the shift is fixed. In cases 5–8
                    ' the label is moved back half the width along Angle and one full text height
                    ' across it, after halving.
                    Case 1, 2 : X1 = Ax + Bx : Y1 = Ay + By + Tw
                    Case 3, 4 : X1 = Ax + Bx - Tw : Y1 = Ay + By - Th * 2
                    Case 5, 7 : X1 = Ax + Bx - Tw * Math.Cos(Angle) - Th * Math.Sin(Angle) * 2 : Y1 = Ay + By + Tw * Math.Sin(Angle) - Th * Math.Cos(Angle) * 2
                    Case 6, 8 : X1 = Ax + Bx - Tw * Math.Cos(Angle) - Th * Math.Sin(Angle) * 2 : Y1 = Ay + By + Tw * Math.Sin(Angle) - Th * Math.Cos(Angle) * 2
                End Select
        End Select
		' Halving turns the doubled midpoint sums into real coordinates.
		newX1 = X1 * 0.5
        newY1 = Y1 * 0.5
		HenDoko = encPos
		If Err.Number Then Err.Clear()
    End Function
    ''' <summary>
    ''' Same classification and offsets as HenDoko. The differences are that encPos 0 in number mode
    ''' shows a message box instead of calling ErrorShori, and that the results pass through CSng.
    ''' </summary>
    Private Function HenDokoPdf(ByVal Tw As Double, ByVal Th As Double, ByVal Ax As Double, ByVal Bx As Double, ByVal Cx As Double, ByVal Ay As Double, ByVal By As Double, ByVal Cy As Double, ByVal Angle As Double, ByRef newX1 As Double, ByRef newY1 As Double) As Integer
        On Error Resume Next
        
		'for 1画面
		Dim encPos As Integer
		Dim X1 As Double
		Dim Y1 As Double
		
		If Ax = Bx Then
			If Ax > Cx Then
				encPos = 2
			Else
				encPos = 1
			End If
		ElseIf Ay = By Then
			If Ay < Cy Then
				encPos = 4
			Else
				encPos = 3
			End If
		Else
			
			If Math.Sign(CDec((By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay)) = Math.Sign(CDec((By - Ay) * (Ax - 1) + (Ax - Bx) * Ay - Ax * By + Bx * Ay)) Then
				If Math.Sign(CDec((By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay)) = Math.Sign(CDec((By - Ay) * Ax + (Ax - Bx) * (Ay + 1) - Ax * By + Bx * Ay)) Then
					encPos = 6
				Else
					encPos = 5
				End If
			Else
                If Math.Sign(CDec(By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay) = Math.Sign(CDec((By - Ay) * Ax + (Ax - Bx) * (Ay + 1) - Ax * By + Bx * Ay)) Then
                    encPos = 7
                Else
                    encPos = 8
                End If
            End If
        End If
        '１画面２画面
        Dim targetHenDisplay As genumHenDisplay
        Select Case geShowForm
            Case genumTargetForm.ePreview, genumTargetForm.ePdf
                targetHenDisplay = geHenPrinter
            Case genumTargetForm.eNone, genumTargetForm.eInput   '画面
                targetHenDisplay = geHenScreen
            Case Else
                targetHenDisplay = geHenPrinter
        End Select
        Select Case targetHenDisplay
            Case genumHenDisplay.eNone
            Case genumHenDisplay.eEng
                Dim rd3 As Double = GetPointToAngle(Ax, Ay, Bx, By)
                Dim Link2 As Double = ThatsNullNumDouble(IIf(Tw > Th, Tw, Th))
                Select Case encPos
                    Case 0 : MsgBox("エラー" & vbNewLine & "  図面を別名で保存後、本ソフトを立ち上げなおしてください" & vbNewLine & vbNewLine & "エラー番号 : 8" & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax, , gsMessageboxTitle)
                    Case 1 : X1 = Ax + Bx + Tw * 0.5 : Y1 = Ay + By - Th
                    Case 2 : X1 = Ax + Bx - Tw * 2.5 : Y1 = Ay + By - Th
                    Case 3 : X1 = Ax + Bx - Tw : Y1 = Ay + By - Th * 2
                    Case 4 : X1 = Ax + Bx - Tw : Y1 = Ay + By + Th * 0.5
                    Case 5 : X1 = Ax + Bx - Link2 * Math.Sin(rd3) - Tw : Y1 = Ay + By - Link2 * Math.Cos(rd3) - Th
                    Case 6 : X1 = Ax + Bx + Link2 * Math.Sin(rd3) - Tw : Y1 = Ay + By + Link2 * Math.Cos(rd3) - Th
                    Case 7 : X1 = Ax + Bx + Link2 * Math.Sin(rd3) - Tw : Y1 = Ay + By + Link2 * Math.Cos(rd3) - Th
                    Case 8 : X1 = Ax + Bx - Link2 * Math.Sin(rd3) - Tw : Y1 = Ay + By - Link2 * Math.Cos(rd3) - Th
                End Select
            Case genumHenDisplay.eNumber
                Select Case encPos
                    Case 0 : MsgBox("エラー" & vbNewLine & "  図面を別名で保存後、本ソフトを立ち上げなおしてください" & vbNewLine & vbNewLine & "エラー番号 : 8" & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax & vbNewLine & "Ax=" & Ax, , gsMessageboxTitle)
                    Case 1, 2 : X1 = Ax + Bx : Y1 = Ay + By + Tw
                    Case 3, 4 : X1 = Ax + Bx - Tw : Y1 = Ay + By - Th * 2
                    Case 5, 7 : X1 = Ax + Bx - Tw * Math.Cos(Angle) - Th * Math.Sin(Angle) * 2 : Y1 = Ay + By + Tw * Math.Sin(Angle) - Th * Math.Cos(Angle) * 2
                    Case 6, 8 : X1 = Ax + Bx - Tw * Math.Cos(Angle) - Th * Math.Sin(Angle) * 2 : Y1 = Ay + By + Tw * Math.Sin(Angle) - Th * Math.Cos(Angle) * 2
                End Select
        End Select
        ' CSng rounds the outputs to single precision before they are stored as Double, matching
        ' the Single position arrays they end up in.
        newX1 = CSng(X1 * 0.5)
        newY1 = CSng(Y1 * 0.5)
        HenDokoPdf = encPos
        If Err.Number Then Err.Clear()
    End Function

	''' <summary>
	''' 三角形の名前付け
	''' </summary>
	''' <remarks></remarks>
	Friend Sub TriangleNameTuke()
        ' Sets label texts for every triangle in the array, across all groups, from the current
        ' form's number and side settings; TriangleNameIti later measures these texts.
        On Error Resume Next
		' Without an allocated array there is nothing to label; index 0 is never used, so the
		' loops run from 1 to the last index.
		If (Sankaku Is Nothing = True) Then Exit Sub
        Dim No As Integer
        Dim mv2 As Double
		
		Dim targetSankakuBangouDisplay As genumSankakuBangouDisplay
		Dim targetHenDisplay As genumHenDisplay
        Select Case geShowForm
            Case genumTargetForm.ePreview, genumTargetForm.ePdf
                targetSankakuBangouDisplay = geSankakuBangouPrinter
                targetHenDisplay = geHenPrinter
            Case genumTargetForm.eNone, genumTargetForm.eInput
                targetSankakuBangouDisplay = geSankakuBangouScreen
                targetHenDisplay = geHenScreen
            Case Else
                targetSankakuBangouDisplay = geSankakuBangouPrinter
                targetHenDisplay = geHenPrinter
        End Select
        ' Clearing Bangou0 rather than skipping keeps old numbers from being measured and placed
        ' when numbering is switched off.
        If targetSankakuBangouDisplay = genumSankakuBangouDisplay.eNone Then
            For No = 1 To Sankaku.Length - 1
                Sankaku(No).Bangou0 = ""
            Next No
		Else
            For No = 1 To Sankaku.Length - 1
                Sankaku(No).Bangou0 = GetSankakuBangou(No)
            Next No
        End If
        Select Case targetHenDisplay
            Case genumHenDisplay.eNone
                For No = 1 To Sankaku.Length - 1
                    With Sankaku(No)
                        .Bangou1 = ""
                        .Bangou2 = ""
                        .Bangou3 = ""
                    End With
                Next No
            Case genumHenDisplay.eEng
                For No = 1 To Sankaku.Length - 1
                    With Sankaku(No)
                        ' Letter mode gives every triangle the same three letters, one per side in
                        ' vertex order.
                        .Bangou1 = "a"
                        .Bangou2 = "b"
                        .Bangou3 = "c"
                    End With
                Next No
            Case genumHenDisplay.eNumber
                For No = 1 To Sankaku.Length - 1
                    With Sankaku(No)
                        ' Only side 1 is measured here, from vertex 1 to vertex 2; sides 2 and 3
                        ' show the Aka and Ao values stored when the triangle was entered, as
                        ' formatted by RoundLineText.
                        mv2 = CalcDistance(.x1, .y1, .x2, .y2)
                        .Bangou1 = RoundLineText(mv2)
                        .Bangou2 = RoundLineText(.Aka)
                        .Bangou3 = RoundLineText(.Ao)
                    End With
                Next No
        End Select
		If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    '''三角形配列を変更
    ''' </summary>
    ''' <param name="nIndex">変更後の要素数</param>
    ''' <remarks></remarks>
    Friend Sub SankakuRedim(ByVal nIndex As Integer)
		' Resizes the triangle array so that nIndex becomes its upper bound (nIndex + 1 slots
		' counting index 0) and keeps the existing entries.
		On Error Resume Next
		Dim preNIndex As Integer
		
		preNIndex = Sankaku.GetUpperBound(0)
		
		' When growing, each new slot gets a fresh ClassSankaku after InitData; an upper bound of
		' 5 raised to 8 fills slots 6, 7 and 8. Shrinking drops entries above nIndex, and an equal
		' size changes nothing.
		If preNIndex < nIndex Then
			ReDim Preserve Sankaku(nIndex)
			For LL1 As Integer = preNIndex + 1 To nIndex
				Sankaku(LL1) = New ClassSankaku
				Sankaku(LL1).InitData()
			Next LL1
		ElseIf preNIndex > nIndex Then
			ReDim Preserve Sankaku(nIndex)
		End If
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	'''小数点丸めの共通関数
	''' </summary>
	''' <param name="nValue">値</param>
	''' <remarks></remarks>
	Friend Function Yukosuti(ByVal nValue As Double) As Decimal
		On Error Resume Next
		' Rounds to six decimal places and returns a Decimal, so coordinates that differ only in
		' tiny floating-point noise give the same text in the side keys of TriangleNameIti.
		Yukosuti = MdlLand.Round(nValue, 6)
		If Err.Number Then Err.Clear()
	End Function

	''' <summary>
	'''三角形を追加
	''' </summary>
	''' <remarks></remarks>
	Friend Function SankakuTuika() As Boolean
		' Adds a triangle on edge currentHen. The new vertex P splits that edge into two edges,
		' and the edges after it shift one slot down to make room.
		On Error Resume Next
		
		Dim recX3 As Decimal
		Dim recY3 As Decimal
		Dim List As Integer
		
		HenSakusei()
		
		' SankakuKeisan fills recX3/recY3 with the third vertex from currentHen and the Ao and Aka
		' inputs; on False the function returns False before any triangle or edge slot is added.
		If SankakuKeisan(currentHen, inputValue.Ao, inputValue.Aka, recX3, recY3) = False Then
			SankakuTuika = False
		Else
			' Both arrays grow first, and the triangle written next is the one at the group's
			' updated sankakuCount.
			SankakuDataAdd((sankakuCount(gnEditSankakuGunIndex)))
			HenDataAdd(henCount(gnEditSankakuGunIndex))
			With Sankaku(sankakuCount(gnEditSankakuGunIndex))
				.x1 = Hen(currentHen).x1
				.y1 = Hen(currentHen).y1
				.x2 = Hen(currentHen).x2
				.y2 = Hen(currentHen).y2
				.x3 = recX3
				.y3 = recY3
				.Comment1 = inputValue.Comment1
				.Comment2 = inputValue.Comment2
				' MotoHen counts the edge from the start of the group; with henCount of the
				' previous group 12 and currentHen 15 it stores 3.
				.MotoHen = currentHen - henCount(gnEditSankakuGunIndex - 1)
				.Bangou0 = GetSankakuBangou(sankakuCount(gnEditSankakuGunIndex))
				.Aka = inputValue.Aka
				.Akak = inputValue.Akak
				.Ao = inputValue.Ao
				.Aok = inputValue.Aok
			End With
			'番号ずれ修正処理
			For List = henCount(gnEditSankakuGunIndex) To currentHen + 1 Step - 1
				Hen(List).Pm = Hen(List - 1).Pm
				Hen(List).x1 = Hen(List - 1).x1
				Hen(List).x2 = Hen(List - 1).x2
				Hen(List).y1 = Hen(List - 1).y1
				Hen(List).y2 = Hen(List - 1).y2
			Next List
			
			'選択された線の後ろに追加
			Hen(currentHen + 1).x2 = Hen(currentHen).x2
			Hen(currentHen + 1).y2 = Hen(currentHen).y2
			Hen(currentHen).x2 = recX3
			Hen(currentHen).y2 = recY3
			Hen(currentHen + 1).x1 = recX3
			Hen(currentHen + 1).y1 = recY3
			' Each of the two new edges gets its Pm from SankakuHantei, checked against the far
			' end of the other edge.
			Hen(currentHen).Pm = SankakuHantei(currentHen, Hen(currentHen + 1).x2, Hen(currentHen + 1).y2)
			Hen(currentHen + 1).Pm = SankakuHantei(currentHen + 1, Hen(currentHen).x1, Hen(currentHen).y1)
			
			SankakuTuika = True
			
			' Err is cleared only on the success path; a False result leaves any error number from
			' SankakuKeisan in place.
			If Err.Number Then Err.Clear()
		End If
	End Function

    ''' <summary>
    ''' Rebuilds a group's first triangle from scratch edge Hen(0), whose endpoints are read as
    ''' already set. The three edges targetHen to targetHen+2 are then rewritten as the closed loop
    ''' (0,0)→P, P→B, B→(0,0), where B is Hen(0)'s end point and P is the computed vertex.
    ''' </summary>
    Friend Function SankakuFirstKousin(ByVal targetHen As Integer, ByVal targetSankaku As Integer) As Boolean
        On Error Resume Next
        Dim recX3 As Decimal
        Dim recY3 As Decimal

        ' Pm of the scratch edge is the opposite of the third edge's: 1 becomes 2, and any other
        ' value becomes 1.
        Hen(0).Pm = ThatsNullInt(IIf(Hen(targetHen + 2).Pm = 1, 2, 1))
        If SankakuKeisan(0, inputValue.Ao, inputValue.Aka, recX3, recY3) = False Then
            Return False
        End If
        With Sankaku(targetSankaku)
            .x1 = Hen(0).x1
            .y1 = Hen(0).y1
            .x2 = Hen(0).x2
            .y2 = Hen(0).y2
            .x3 = recX3
            .y3 = recY3
            .Comment1 = inputValue.Comment1
            .Comment2 = inputValue.Comment2
            .MotoHen = targetHen - henCount(gnEditSankakuGunIndex - 1)
            .Bangou0 = GetSankakuBangou(targetSankaku)
            .Aka = inputValue.Aka
            .Akak = inputValue.Akak
            .Ao = inputValue.Ao
            .Aok = inputValue.Aok
        End With

        Hen(targetHen + 0).x1 = 0
        Hen(targetHen + 0).y1 = 0
        Hen(targetHen + 0).x2 = recX3
        Hen(targetHen + 0).y2 = recY3
        Hen(targetHen + 1).x1 = recX3
        Hen(targetHen + 1).y1 = recY3
        Hen(targetHen + 1).x2 = Hen(0).x2
        Hen(targetHen + 1).y2 = Hen(0).y2
        Hen(targetHen + 2).x1 = Hen(0).x2
        Hen(targetHen + 2).y1 = Hen(0).y2
        Hen(targetHen + 2).x2 = 0
        Hen(targetHen + 2).y2 = 0
        ' Pm is recomputed for each edge against the start of the previous edge in the loop, so it
        ' must run after all coordinates are written.
        Hen(targetHen + 0).Pm = SankakuHantei(targetHen + 0, Hen(targetHen + 2).x1, Hen(targetHen + 2).y1)
        Hen(targetHen + 1).Pm = SankakuHantei(targetHen + 1, Hen(targetHen + 0).x1, Hen(targetHen + 0).y1)
        Hen(targetHen + 2).Pm = SankakuHantei(targetHen + 2, Hen(targetHen + 1).x1, Hen(targetHen + 1).y1)

        ' Err is cleared and True returned even if a step after SankakuKeisan failed.
        If Err.Number Then Err.Clear()

        Return True
    End Function

End Module
