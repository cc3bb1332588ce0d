' Reads one saved triangle drawing from the sequential file already open as file number 1 and
' appends it to the module's shared arrays. The first triangle group (sankakuGunCount = 1) also
' takes its display settings, table layout and the list of further files. Later groups take only
' their triangles and edges, and skip their settings field by field. Every value is read by
' position, so the order and number of Input calls must match the file exactly. After the primary
' file is read, each listed extra file is loaded through FileLoad, and FileLoadVer104 returns
' whether all of them were found and loaded.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports C1.C1Excel
Imports System.IO

Partial Module mdlSankaku
      ''' <summary>
      ''' Appends triangle group sankakuGunCount from file number 1 to the module state:
      ''' sankakuCount, henCount, Sankaku, Hen, the status collections, HyouPos, sankakuFile and
      ''' Hyou(0). Returns OpenFileFlg, which is False only when an extra file is missing or
      ''' FileLoad reports failure. bChildFile is set to False in that case and is otherwise left as
      ''' the caller passed it.
      ''' </summary>
      Private Function FileLoadVer104(ByRef bChildFile As Boolean) As Boolean
      ' Every statement that raises an error is skipped and the next one runs. A short or damaged
      ' file therefore leaves fields at their old values instead of stopping the load, and such
      ' read errors never change the return value.
      On Error Resume Next
      Dim mojiIN As String = ""
      Dim HyouZenkeisu As Integer
      Dim HyouKeisu As Integer
      Dim SouKatuHyouSu As Integer
      Dim kyouyuuFileName As String = ""
      ' Starts True, and only the file-merging step near the end sets it False, so the return
      ' value depends on that step alone.
      Dim OpenFileFlg As Boolean = True

      ' Grows both count arrays so that slot sankakuGunCount + 1 exists, while Preserve keeps the
      ' totals of the groups already loaded.
      ReDim Preserve sankakuCount(sankakuGunCount + 1)
      ReDim Preserve henCount(sankakuGunCount + 1)

      ' These three reads are the first fields of this file's record. File number 1 must already
      ' be open for input and positioned at them.
      VB.FileSystem.Input(1, sankakuCount(sankakuGunCount + 1))
      VB.FileSystem.Input(1, henCount(sankakuGunCount + 1))
      VB.FileSystem.Input(1, titleCount)

      ' The file stores the count for this group only, so adding the previous slot turns each slot
      ' into a running total. For example, 10 triangles already loaded plus 5 in this file gives
      ' sankakuCount(sankakuGunCount + 1) = 15. The triangle loop below then fills indices 11 to
      ' 15.
      sankakuCount(sankakuGunCount + 1) = sankakuCount(sankakuGunCount + 1) + sankakuCount(sankakuGunCount)
      henCount(sankakuGunCount + 1) = henCount(sankakuGunCount + 1) + henCount(sankakuGunCount)

      ' The collections are only grown, never shrunk, so that statusTitle(1..titleCount) and
      ' statusZumen(sankakuGunCount) exist before the loops below index them.
      If statusTitle.Count - 1 < titleCount Then
         RedimObjectStatusClass(statusTitle, titleCount, False)
      End If
      If statusZumen.Count - 1 < sankakuGunCount Then
         RedimObjectStatusClass(statusZumen, sankakuGunCount, False)
      End If

      Dim itemHyouki As ClassObjectStatus
      Dim itemHyou As ClassObjectStatus
      Dim itemEtc As ClassObjectStatus
      Dim itemTotal As ClassObjectStatus
      Dim zomotoHyouKa As Integer
      ' Only the first group's file supplies the shared settings. Every other value of
      ' sankakuGunCount takes the Else branch, which reads the same record lengths but keeps
      ' almost nothing.
      If sankakuGunCount = 1 Then
         ' statusHyou is reset to a single entry here. Unlike the other calls, this one passes
         ' True as the last argument, and the table entries from 2 upward are built later from the
         ' file.
         RedimObjectStatusClass(statusHyou, 1, True)

         '設定ファイルの表示要素を読み込み
         VB.FileSystem.Input(1, mojiIN)
         ' The print-status field is read as text, turned into a number by ThatsNullInt, and then
         ' mapped by ConvertPrintStatus into gePrintStatus.
         gePrintStatus = ConvertPrintStatus(ThatsNullInt(mojiIN))
         VB.FileSystem.Input(1, Hyouki)
         ' Hyouki is read straight from the file and then passed to LetSettingHyoukiToNew to apply
         ' it.
         LetSettingHyoukiToNew(Hyouki)
         VB.FileSystem.Input(1, HyouKeisu)
         ' HyouZenkeisu is the fourth header field in both branches. Here it is the number of
         ' files in the set, and the loops below use it as an upper bound starting from 2.
         VB.FileSystem.Input(1, HyouZenkeisu)
         VB.FileSystem.Input(1, previewViewScale)
         ' Only the length of this string is used below, where it sets the rounding positions.
         VB.FileSystem.Input(1, kyouyuuFileName)
         ' Five header fields are read and discarded. They still have to be consumed so that
         ' gsSankakuNameKakko lands on the right field.
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)

         '図の枠罫線最大幅を計算
         gwLineWidthMM = 0.25D
         ' The fixed frame line width of 0.25 mm is converted to the drawing unit by dividing by
         ' gwConvertPixelToMm. For example, a factor of 0.5 would give a width of 0.5.
         gwLineWidth = gwLineWidthMM / gwConvertPixelToMm

         VB.FileSystem.Input(1, gsSankakuNameKakko)
         ' The rounding position is the string length minus 2, with a floor of 0. A length of 5
         ' gives 3, and a length of 0 or 1 gives 0. The area rounding position then copies the
         ' line value.
         Select Case Len(kyouyuuFileName)
            Case Is < 2
               gnRoundPosLine = 0
            Case Else
               gnRoundPosLine = Len(kyouyuuFileName) - 2
               If gnRoundPosLine < 0 Then gnRoundPosLine = 0
         End Select
         gnRoundPosArea = gnRoundPosLine

         ' With these 25 discarded fields, the header comes to 37 fields: mojiIN, Hyouki,
         ' HyouKeisu, HyouZenkeisu, previewViewScale, kyouyuuFileName, five discards,
         ' gsSankakuNameKakko and these 25. The Else branch reads the same 37.
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)

         ' This is the drawing status record of group 1: 16 named fields followed by 25 discarded
         ' ones, 41 fields in all. The Else branch skips or reads exactly this length for its own
         ' group.
         itemHyouki = statusZumen(1)
         VB.FileSystem.Input(1, itemHyouki.X)
         VB.FileSystem.Input(1, itemHyouki.Y)
         VB.FileSystem.Input(1, itemHyouki.Sonota)
         VB.FileSystem.Input(1, itemHyouki.FontBold)
         VB.FileSystem.Input(1, itemHyouki.IroOuter)
         VB.FileSystem.Input(1, itemHyouki.FontItalic)
         VB.FileSystem.Input(1, itemHyouki.FontName)
         VB.FileSystem.Input(1, itemHyouki.FontSize)
         VB.FileSystem.Input(1, itemHyouki.FontStrikethrough)
         VB.FileSystem.Input(1, itemHyouki.FontUnderline)
         VB.FileSystem.Input(1, itemHyouki.FontColor)
         VB.FileSystem.Input(1, itemHyouki.Angle)
         VB.FileSystem.Input(1, itemHyouki.IroInner)
         VB.FileSystem.Input(1, itemHyouki.IroStyle)
         VB.FileSystem.Input(1, itemHyouki.HyoujiSettei)
         VB.FileSystem.Input(1, itemHyouki.Tekiyo)

         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)

         ' The item variables are cleared after each block so that a later block cannot write
         ' through a reference left from an earlier one.
         itemHyouki = Nothing

         ' The table status record uses the same 15-field prefix layout, except that Retusu and
         ' FromNum take the places of IroOuter and IroInner, and there is no IroStyle. With 26
         ' discards it also comes to 41 fields.
         itemHyou = statusHyou(1)
         VB.FileSystem.Input(1, itemHyou.X)
         VB.FileSystem.Input(1, itemHyou.Y)
         VB.FileSystem.Input(1, itemHyou.Sonota)
         VB.FileSystem.Input(1, itemHyou.FontBold)
         VB.FileSystem.Input(1, itemHyou.Retusu)
         VB.FileSystem.Input(1, itemHyou.FontItalic)
         VB.FileSystem.Input(1, itemHyou.FontName)
         VB.FileSystem.Input(1, itemHyou.FontSize)
         VB.FileSystem.Input(1, itemHyou.FontStrikethrough)
         VB.FileSystem.Input(1, itemHyou.FontUnderline)
         VB.FileSystem.Input(1, itemHyou.FontColor)
         VB.FileSystem.Input(1, itemHyou.Angle)
         VB.FileSystem.Input(1, itemHyou.FromNum)
         VB.FileSystem.Input(1, itemHyou.HyoujiSettei)
         VB.FileSystem.Input(1, itemHyou.Tekiyo)

         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)

         itemHyou = Nothing

         ' There are always exactly four statusEtc entries, each 15 named fields plus 26 discards.
         ' The Else branch skips the same 4 × 41 fields.
         For zomotoHyouKa = 1 To 4
            itemEtc = statusEtc(zomotoHyouKa)
            VB.FileSystem.Input(1, itemEtc.X)
            VB.FileSystem.Input(1, itemEtc.Y)
            VB.FileSystem.Input(1, itemEtc.Sonota)
            VB.FileSystem.Input(1, itemEtc.FontBold)
            VB.FileSystem.Input(1, itemEtc.IroOuter)
            VB.FileSystem.Input(1, itemEtc.FontItalic)
            VB.FileSystem.Input(1, itemEtc.FontName)
            VB.FileSystem.Input(1, itemEtc.FontSize)
            VB.FileSystem.Input(1, itemEtc.FontStrikethrough)
            VB.FileSystem.Input(1, itemEtc.FontUnderline)
            VB.FileSystem.Input(1, itemEtc.FontColor)
            VB.FileSystem.Input(1, itemEtc.Angle)
            VB.FileSystem.Input(1, itemEtc.IroInner)
            VB.FileSystem.Input(1, itemEtc.HyoujiSettei)
            VB.FileSystem.Input(1, itemEtc.Tekiyo)

            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)

            itemEtc = Nothing
         Next

         ' A block of 84 fields is read and discarded. The Else branch discards the same 84 in the
         ' same place.
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)

         ' One record per title, using this file's titleCount. The fifth field is consumed into
         ' mojiIN instead of being stored. With 27 trailing discards each record is 41 fields, and
         ' a titleCount of 0 reads none.
         For zomotoHyouKa = 1 To titleCount
            itemTotal = statusTitle(zomotoHyouKa)
            VB.FileSystem.Input(1, itemTotal.X)
            VB.FileSystem.Input(1, itemTotal.Y)
            VB.FileSystem.Input(1, itemTotal.Sonota)
            VB.FileSystem.Input(1, itemTotal.FontBold)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, itemTotal.FontItalic)
            VB.FileSystem.Input(1, itemTotal.FontName)
            VB.FileSystem.Input(1, itemTotal.FontSize)
            VB.FileSystem.Input(1, itemTotal.FontStrikethrough)
            VB.FileSystem.Input(1, itemTotal.FontUnderline)
            VB.FileSystem.Input(1, itemTotal.FontColor)
            VB.FileSystem.Input(1, itemTotal.Angle)
            VB.FileSystem.Input(1, itemTotal.HyoujiSettei)
            VB.FileSystem.Input(1, itemTotal.Tekiyo)

            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)

            itemTotal = Nothing
         Next
      Else
         ' statusHyou must reach index sankakuGunCount + 2. It is grown only when it is shorter,
         ' so the entries already loaded from the first group stay in place.
         If statusHyou.Count - 1 < (sankakuGunCount + 2) Then
            RedimObjectStatusClass(statusHyou, sankakuGunCount + 2, False)
         End If
         ' From this group's 37-field header only HyouZenkeisu, the fourth field, is kept. The
         ' first group's global settings are not overwritten.
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, HyouZenkeisu)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)

         ' This group's drawing status is taken from the file only while its X and Y are both 0.
         ' An entry already given a position keeps it, for example one filled by the loop over
         ' statusZumen(2..HyouZenkeisu) when the first group was read.
         itemHyouki = statusZumen(sankakuGunCount)
         If itemHyouki.X = 0 And itemHyouki.Y = 0 Then
            VB.FileSystem.Input(1, itemHyouki.X)
            VB.FileSystem.Input(1, itemHyouki.Y)
            VB.FileSystem.Input(1, itemHyouki.Sonota)
            VB.FileSystem.Input(1, itemHyouki.FontBold)
            VB.FileSystem.Input(1, itemHyouki.IroOuter)
            VB.FileSystem.Input(1, itemHyouki.FontItalic)
            VB.FileSystem.Input(1, itemHyouki.FontName)
            VB.FileSystem.Input(1, itemHyouki.FontSize)
            VB.FileSystem.Input(1, itemHyouki.FontStrikethrough)
            VB.FileSystem.Input(1, itemHyouki.FontUnderline)
            VB.FileSystem.Input(1, itemHyouki.FontColor)
            VB.FileSystem.Input(1, itemHyouki.Angle)
            VB.FileSystem.Input(1, itemHyouki.IroInner)
            VB.FileSystem.Input(1, itemHyouki.IroStyle)
            VB.FileSystem.Input(1, itemHyouki.HyoujiSettei)
            VB.FileSystem.Input(1, itemHyouki.Tekiyo)

            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)

         Else
            ' These 41 discards have the same length as the 16 + 25 fields in the other branch, so
            ' the reading position is the same either way.
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)

         End If

         itemHyouki = Nothing

         ' These 41 discards cover this file's table status record. The table layout comes only
         ' from the first group.
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)

         ' This file's four statusEtc records, 41 fields each, are skipped.
         For zomotoHyouKa = 1 To 4
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
         Next

         ' These 84 discards match the 84-field block in the first-group branch.
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)

         ' This file's title records are skipped: titleCount records of 41 fields, using the count
         ' read at the top of this call.
         For zomotoHyouKa = 1 To titleCount
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
         Next
      End If

      '三角データ
      SankakuRedim(sankakuCount(sankakuGunCount + 1))
      ' nCount serves as the index for triangles, edges, and the extra-file entries.
      Dim nCount As Integer
      ' The loop runs from the previous running total + 1 to the new one, so each group's
      ' triangles follow the earlier groups in the same Sankaku array. With totals of 10 and 15 it
      ' reads Sankaku(11) to Sankaku(15). A group with no triangles reads nothing.
      For nCount = sankakuCount(sankakuGunCount) + 1 To sankakuCount(sankakuGunCount + 1)
         With Sankaku(nCount)
            ' Each triangle record has 41 fields. In order: the number Bangou0, the three
            ' vertices, the two comments, MotoHen, the offsets, display and colour flags, four
            ' SMX/SMY points, four SLL/SLT/SLA triples, Bangou1 to Bangou3, and one discarded
            ' field.
            VB.FileSystem.Input(1, .Bangou0)
            VB.FileSystem.Input(1, .x1)
            VB.FileSystem.Input(1, .y1)

            VB.FileSystem.Input(1, .x2)
            VB.FileSystem.Input(1, .y2)

            VB.FileSystem.Input(1, .x3)
            VB.FileSystem.Input(1, .y3)

            VB.FileSystem.Input(1, .Comment1)
            VB.FileSystem.Input(1, .Comment2)

            VB.FileSystem.Input(1, .MotoHen)
            VB.FileSystem.Input(1, .Zure1)
            VB.FileSystem.Input(1, .Zure2)
            VB.FileSystem.Input(1, .HyoujiSettei)
            VB.FileSystem.Input(1, .Aka)
            VB.FileSystem.Input(1, .Akak)
            VB.FileSystem.Input(1, .Ao)
            VB.FileSystem.Input(1, .Aok)

            ' Four points are read, indices 0 to 3, as X and Y pairs in alternation.
            VB.FileSystem.Input(1, .SMX(0))
            VB.FileSystem.Input(1, .SMY(0))
            VB.FileSystem.Input(1, .SMX(1))
            VB.FileSystem.Input(1, .SMY(1))
            VB.FileSystem.Input(1, .SMX(2))
            VB.FileSystem.Input(1, .SMY(2))
            VB.FileSystem.Input(1, .SMX(3))
            VB.FileSystem.Input(1, .SMY(3))

            ' Four triples, indices 0 to 3, are read in the order SLL, SLT, SLA.
            VB.FileSystem.Input(1, .SLL(0))
            VB.FileSystem.Input(1, .SLT(0))
            VB.FileSystem.Input(1, .SLA(0))

            VB.FileSystem.Input(1, .SLL(1))
            VB.FileSystem.Input(1, .SLT(1))
            VB.FileSystem.Input(1, .SLA(1))
            VB.FileSystem.Input(1, .SLL(2))
            VB.FileSystem.Input(1, .SLT(2))
            VB.FileSystem.Input(1, .SLA(2))

            VB.FileSystem.Input(1, .SLL(3))
            VB.FileSystem.Input(1, .SLT(3))
            VB.FileSystem.Input(1, .SLA(3))

            VB.FileSystem.Input(1, .Bangou1)
            VB.FileSystem.Input(1, .Bangou2)
            VB.FileSystem.Input(1, .Bangou3)


            ' The last field of the triangle record is discarded, but it must be read so that the
            ' next triangle starts on its Bangou0.
            VB.FileSystem.Input(1, mojiIN)
         End With
      Next

      ' Preserve keeps the edges of earlier groups. The array only has to reach the new running
      ' total held in henCount(sankakuGunCount + 1).
      ReDim Preserve Hen(henCount(sankakuGunCount + 1))

      ' The same append scheme as for the triangles: totals of 20 and 28 fill Hen(21) to Hen(28).
      For nCount = henCount(sankakuGunCount) + 1 To henCount(sankakuGunCount + 1)
         With Hen(nCount)
            VB.FileSystem.Input(1, .x1)
            VB.FileSystem.Input(1, .y1)

            VB.FileSystem.Input(1, .x2)
            VB.FileSystem.Input(1, .y2)

            ' Each edge record is 45 fields: two end points, Pm, and 40 discarded fields.
            VB.FileSystem.Input(1, .Pm)

            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
         End With
      Next

      ' zomotoHyou is the row index into Hyou(0).
      Dim zomotoHyou As Integer
      ' The rest of the record is read only for the first group: column positions, table counts,
      ' the list of extra files, table styles and table rows. The extra files are then loaded from
      ' here.
      If sankakuGunCount = 1 Then
         ' HyouPos(1) holds 13 values: text positions for columns 1 to 6, left edges for columns 2
         ' to 6, the total width and the row height.
         VB.FileSystem.Input(1, HyouPos(1).Col1Text)
         VB.FileSystem.Input(1, HyouPos(1).Col2Left)
         VB.FileSystem.Input(1, HyouPos(1).Col2Text)
         VB.FileSystem.Input(1, HyouPos(1).Col3Left)
         VB.FileSystem.Input(1, HyouPos(1).Col3Text)
         VB.FileSystem.Input(1, HyouPos(1).Col4Left)
         VB.FileSystem.Input(1, HyouPos(1).Col4Text)
         VB.FileSystem.Input(1, HyouPos(1).Col5Left)
         VB.FileSystem.Input(1, HyouPos(1).Col5Text)
         VB.FileSystem.Input(1, HyouPos(1).Col6Left)
         VB.FileSystem.Input(1, HyouPos(1).Col6Text)
         VB.FileSystem.Input(1, HyouPos(1).TotalWidth)
         VB.FileSystem.Input(1, HyouPos(1).RowHeight)

         ' HyouKazu selects how the tables are built below. A value of 0 means one set of table
         ' entries covering every file; any other value is used directly as the number of table
         ' entries.
         VB.FileSystem.Input(1, HyouKazu)
         VB.FileSystem.Input(1, mojiIN)
         ' SouKatuHyouSu is the upper index of HyouPos. With the 13 layout fields, HyouKazu, the
         ' discard, SouKatuHyouSu and these 26 discards, this block is 42 fields.
         VB.FileSystem.Input(1, SouKatuHyouSu)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)
         VB.FileSystem.Input(1, mojiIN)

         ' Preserve keeps HyouPos(1) from above, and entries from 2 upward are read from the file
         ' at 42 fields each. With SouKatuHyouSu = 1 the loop is empty. A value below 1 would
         ' shrink the array and drop HyouPos(1).
         ReDim Preserve HyouPos(SouKatuHyouSu)
         For zomotoHyouKa = 2 To SouKatuHyouSu
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col1Text)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col2Left)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col2Text)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col3Left)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col3Text)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col4Left)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col4Text)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col5Left)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col5Text)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col6Left)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).Col6Text)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).TotalWidth)
            VB.FileSystem.Input(1, HyouPos(zomotoHyouKa).RowHeight)

            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
         Next

         '図面データ再読込
         RedimObjectStatusClass(statusZumen, HyouZenkeisu, False)

         ' One drawing status record per extra file, index 2 to HyouZenkeisu, 41 fields each. A
         ' HyouZenkeisu of 1 means the set has a single file and nothing is read.
         For zomotoHyouKa = 2 To HyouZenkeisu
            itemTotal = statusZumen(zomotoHyouKa)
            VB.FileSystem.Input(1, itemTotal.X)
            VB.FileSystem.Input(1, itemTotal.Y)
            VB.FileSystem.Input(1, itemTotal.Sonota)
            VB.FileSystem.Input(1, itemTotal.FontBold)
            VB.FileSystem.Input(1, itemTotal.IroOuter)
            VB.FileSystem.Input(1, itemTotal.FontItalic)
            VB.FileSystem.Input(1, itemTotal.FontName)
            VB.FileSystem.Input(1, itemTotal.FontSize)
            VB.FileSystem.Input(1, itemTotal.FontStrikethrough)
            VB.FileSystem.Input(1, itemTotal.FontUnderline)
            VB.FileSystem.Input(1, itemTotal.FontColor)
            VB.FileSystem.Input(1, itemTotal.Angle)
            VB.FileSystem.Input(1, itemTotal.IroInner)
            VB.FileSystem.Input(1, itemTotal.IroStyle)
            VB.FileSystem.Input(1, itemTotal.HyoujiSettei)
            VB.FileSystem.Input(1, itemTotal.Tekiyo)

            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)
            VB.FileSystem.Input(1, mojiIN)

            itemTotal = Nothing
         Next

         '三角データ
         ReDim Preserve sankakuFile(HyouZenkeisu + 1)
         ' Each extra file has an entry of 5 named fields plus 36 discards. NowFilePath and
         ' NowFileName are the ones the merge step uses to find the file. sankakuFile(1) is not
         ' read here, yet its path serves as the fallback folder below.
         For nCount = 2 To HyouZenkeisu
            With sankakuFile(nCount)
               VB.FileSystem.Input(1, .AutoFileName)
               VB.FileSystem.Input(1, .AutoFilePath)
               VB.FileSystem.Input(1, .MensekiType)
               VB.FileSystem.Input(1, .NowFileName)
               VB.FileSystem.Input(1, .NowFilePath)

               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
            End With
         Next

         ' viewScale is 0 by default. It is set to 1 only when the optional block below exists,
         ' and it stays 1 through the table rows and the loading of the extra files, until it is
         ' reset to 0 further down.
         viewScale = 0

         ' The table style records are optional. If the file ends here, statusHyou is not resized
         ' and keeps the single entry from the top of this call.
         If EOF(1) = False Then
            viewScale = 1
            ' The 'すべて' case builds HyouZenkeisu + 1 entries at indices 2 to HyouZenkeisu + 2. For
            ' HyouZenkeisu = 3 that is statusHyou(2) to statusHyou(5). Each record has 15 named
            ' fields and 26 discards.
            If HyouKazu = 0 Then
            'すべて file
            RedimObjectStatusClass(statusHyou, HyouZenkeisu + 2, False)

            For zomotoHyouKa = 2 To HyouZenkeisu + 2
               itemTotal = statusHyou(zomotoHyouKa)
               VB.FileSystem.Input(1, itemTotal.X)
               VB.FileSystem.Input(1, itemTotal.Y)
               VB.FileSystem.Input(1, itemTotal.Sonota)
               VB.FileSystem.Input(1, itemTotal.FontBold)
               VB.FileSystem.Input(1, itemTotal.Retusu)
               VB.FileSystem.Input(1, itemTotal.FontItalic)
               VB.FileSystem.Input(1, itemTotal.FontName)
               VB.FileSystem.Input(1, itemTotal.FontSize)
               VB.FileSystem.Input(1, itemTotal.FontStrikethrough)
               VB.FileSystem.Input(1, itemTotal.FontUnderline)
               VB.FileSystem.Input(1, itemTotal.FontColor)
               VB.FileSystem.Input(1, itemTotal.Angle)
               VB.FileSystem.Input(1, itemTotal.FromNum)
               VB.FileSystem.Input(1, itemTotal.HyoujiSettei)
               VB.FileSystem.Input(1, itemTotal.Tekiyo)

               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)
               VB.FileSystem.Input(1, mojiIN)

               itemTotal = Nothing
            Next
         Else
            'ばらばら
            RedimObjectStatusClass(statusHyou, HyouKazu + 1, False)

               ' The 'ばらばら' case builds HyouKazu entries at indices 2 to HyouKazu + 1. For
               ' HyouKazu = 2 that is statusHyou(2) and statusHyou(3). Each record here is 15
               ' named fields followed by 27 discards.
               For zomotoHyouKa = 2 To HyouKazu + 1
                  itemTotal = statusHyou(zomotoHyouKa)
                  VB.FileSystem.Input(1, itemTotal.X)
                  VB.FileSystem.Input(1, itemTotal.Y)
                  VB.FileSystem.Input(1, itemTotal.Sonota)
                  VB.FileSystem.Input(1, itemTotal.FontBold)
                  VB.FileSystem.Input(1, itemTotal.Retusu)
                  VB.FileSystem.Input(1, itemTotal.FontItalic)
                  VB.FileSystem.Input(1, itemTotal.FontName)
                  VB.FileSystem.Input(1, itemTotal.FontSize)
                  VB.FileSystem.Input(1, itemTotal.FontStrikethrough)
                  VB.FileSystem.Input(1, itemTotal.FontUnderline)
                  VB.FileSystem.Input(1, itemTotal.FontColor)
                  VB.FileSystem.Input(1, itemTotal.Angle)
                  VB.FileSystem.Input(1, itemTotal.FromNum)
                  VB.FileSystem.Input(1, itemTotal.HyoujiSettei)
                  VB.FileSystem.Input(1, itemTotal.Tekiyo)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)
                  VB.FileSystem.Input(1, mojiIN)

                  itemTotal = Nothing
               Next
         End If
         End If

         '表の行数読最終行読み込み
         VB.FileSystem.Input(1, Hyou(0).Rows)
         ' A row count is read first, then six values per row: Num, A, B, C, Total and Outline. A
         ' count of 0 reads no rows.
         For zomotoHyou = 0 To Hyou(0).Rows - 1
            VB.FileSystem.Input(1, Hyou(0).Item(zomotoHyou).Num)
            VB.FileSystem.Input(1, Hyou(0).Item(zomotoHyou).A)
            VB.FileSystem.Input(1, Hyou(0).Item(zomotoHyou).B)
            VB.FileSystem.Input(1, Hyou(0).Item(zomotoHyou).C)
            VB.FileSystem.Input(1, Hyou(0).Item(zomotoHyou).Total)
            VB.FileSystem.Input(1, Hyou(0).Item(zomotoHyou).Outline)
         Next

         ' Files 2 to HyouZenkeisu are loaded only when the set has more than one file.
         If HyouZenkeisu <> 1 Then
            'ファイルを統合
            For nCount = 2 To HyouZenkeisu

               ' File number 1 is closed at the start of each pass. On the first pass this closes
               ' the file being read here, so nothing after this point reads from it.
               VB.FileSystem.FileClose(1)

               ' The file is first looked for at its saved path. If it is not there, the same name
               ' is tried in the first file's folder. If neither exists, a message names the
               ' missing path and the load counts as failed.
               If System.IO.File.Exists(sankakuFile(nCount).NowFilePath & sankakuFile(nCount).NowFileName) = True Then
                  'もともとのパスにあったら
                  OpenFileFlg = FileLoad(sankakuFile(nCount).NowFilePath & sankakuFile(nCount).NowFileName, True, True, False)
               ElseIf System.IO.File.Exists(sankakuFile(1).NowFilePath & sankakuFile(nCount).NowFileName) = True Then
                  '一番目と同じフォルダのほうで括弧なし名だったら
                  OpenFileFlg = FileLoad(sankakuFile(1).NowFilePath & sankakuFile(nCount).NowFileName, True, True, False)
               Else
                  '括弧付きでも括弧なしでもないとき
                  MsgBox("ファイルが存在しません。以下を確認してください｡" & vbCrLf & _
                       sankakuFile(nCount).NowFilePath & sankakuFile(nCount).NowFileName & "が見つかりません。" & vbCrLf & _
                       "削除された、もしくは移動されたと思われます。", , gsMessageboxTitle)
                  ' This failure is what makes the method return False.
                  OpenFileFlg = False
               End If
               ' The loop stops at the first file that is missing or that FileLoad reports as
               ' failed, so the files after it are not loaded.
               If OpenFileFlg = False Then Exit For
            Next

            ' bChildFile is cleared only on failure. This method never sets it to True.
            If OpenFileFlg = False Then
               bChildFile = False
            End If
         End If

         ' The flag set while reading the optional block is cleared here, after the extra files
         ' are loaded.
         viewScale = 0

         ' The column count of table entry 0 comes from sankakuGunCount + 1, read after the extra
         ' files are loaded, when all files share one table. Otherwise it is HyouKazu.
         If HyouKazu = 0 Then
            statusHyou(0).Retusu = sankakuGunCount + 1
         Else
            statusHyou(0).Retusu = HyouKazu
         End If

         ' This call comes last, after the table entries, rows and extra files are all in place.
         SetHyouNyuryoku()
      End If

      ' Any error left over from skipped statements is cleared so that it does not reach the
      ' caller through Err.
      If Err.Number Then
         Err.Clear()
      End If
      ' The result reflects only the merge step. Read errors earlier in this call do not make it
      ' False.
      FileLoadVer104 = OpenFileFlg

   End Function
End Module
