''' <summary>
''' Fills the third grid on the main form with one row per runner of race tarRno: bracket number,
''' runner number, the runner's anaHensaChi value and its rank, a mark, win odds, then a value
''' column and a difference column for each of seven bet types. The seven values come from one of
''' three families of global arrays (ritu, hensa or zyuni), chosen by the first two characters of
''' ComboBox10 and read at the time slot worked out from R_date and the time in ComboBox11. Each
''' difference is the raw value minus the runner's anaHensaChi. A last pass colours every column
''' headed 差 against four thresholds from sikiiHensaChiNouryoku, and then both combo boxes are shown
''' but locked. Runtime errors go to a message box unless booKanri is True.
''' </summary>
Module Mod_08_WriteGridNouryoku

    '**********************************************************************************************************************
    '   能力の表示
    '**********************************************************************************************************************
    Public Sub subWriteGridNouryoku(ByVal tarRno As Integer)

        ' When booKanri is True no handler is set, so a runtime error goes up to the caller
        ' instead of reaching the message box at EREND.
        If booKanri = False Then
            On Error GoTo EREND
        End If

        '発走時刻の時刻番号(0:9時～ 　1:9時半～)
        Dim tarTime As Integer
        ' Joins the date part of R_date with the hh:mm text of ComboBox11 plus ":00"; a combo text
        ' of 10:30, for example, gives that date at 10:30:00. F_calTimeNo turns it into the slot
        ' index that every per-time array below uses as its second subscript. If the combo text is
        ' not a valid time, CDate raises an error.
        tarTime = F_calTimeNo(CDate(Format(R_date, "yyyy/MM/dd " & frm01Main.ComboBox11.Text & ":00")))

        '//予想をセット
        '■能力で読み込まれているのは、独自能力なのか人気予想なのかチェックする-----------------------------------------
        Dim noryokuType As Integer              '0:人気 1:能力 2:順位
        noryokuType = 0

        ' First index is the bet type (1 win, 2 place, 3 馬複, 4 馬単, 5 三連複, 6 三連単, 7 wide) and
        ' second is the runner number from 1; index 0 of each dimension is never filled.
        Dim tmpRitu(7, 18) As Single        '順位の予想確率合計
        ' Holds only the display text, while tmpRitu keeps the raw numbers that the difference
        ' columns are computed from.
        Dim tmpNouryoku(7, 18) As String    '表示用の文字列

        Dim comboNouryoku As String         '読み込みタイプ
        ' Only the first two characters are compared, so any label starting with 得票, オッ or 順位
        ' selects that source. With any other text no branch runs, tmpRitu stays all zero and
        ' tmpNouryoku stays Nothing, so the value cells are blank and no difference is written.
        comboNouryoku = Mid(frm01Main.ComboBox10.Text, 1, 2)
        Select Case comboNouryoku
            Case "得票"             '0'
                noryokuType = 0
                '一頭ずつ取得
                For ii As Integer = 1 To R_tousuu(0, tarRno)    '1～19

                    ' Every source array is read at (runner, tarTime), so all seven values come
                    ' from the same time slot.
                    tmpRitu(1, ii) = rituTansyo(ii, tarTime)            '○単勝
                    tmpRitu(2, ii) = rituHukusyo(ii, tarTime)           '○複勝
                    tmpRitu(3, ii) = rituUmaHuku(ii, tarTime)           '○馬複
                    tmpRitu(4, ii) = rituUmaTan(ii, tarTime)            '○馬単
                    tmpRitu(5, ii) = rituSanrenHuku(ii, tarTime)        '○三連複
                    tmpRitu(6, ii) = rituSanrenTan(ii, tarTime)         '○三連単
                    tmpRitu(7, ii) = rituWide(ii, tarTime)              '○wide

                    ' Only the displayed text is scaled: a stored 0.123 shows as "12.3", but
                    ' tmpRitu keeps 0.123, and that unscaled figure is what the difference columns
                    ' use.
                    For jj As Integer = 1 To 7
                        '100を掛ける
                        tmpNouryoku(jj, ii) = Format(tmpRitu(jj, ii) * 100, "#0.0")
                    Next
                Next

            Case "オッ"             '1'
                noryokuType = 1
                '一頭ずつ取得
                For ii As Integer = 1 To R_tousuu(0, tarRno)    '1～19

                    ' Values in this mode are shown as stored, with one decimal and no scaling.
                    tmpRitu(1, ii) = hensaTansyo(ii, tarTime)           '○単勝
                    tmpRitu(2, ii) = hensaHukusyo(ii, tarTime)          '○複勝
                    tmpRitu(3, ii) = hensaUmaHuku(ii, tarTime)          '○馬複
                    tmpRitu(4, ii) = hensaUmaTan(ii, tarTime)           '○馬単
                    tmpRitu(5, ii) = hensaSanrenHuku(ii, tarTime)       '○三連複
                    tmpRitu(6, ii) = hensaSanrenTan(ii, tarTime)        '○三連単
                    tmpRitu(7, ii) = hensaWide(ii, tarTime)             '○wide

                    For jj As Integer = 1 To 7
                        tmpNouryoku(jj, ii) = Format(tmpRitu(jj, ii), "#0.0")
                    Next

                Next

            Case "順位"             '2'
                noryokuType = 2
                '一頭ずつ取得
                For ii As Integer = 1 To R_tousuu(0, tarRno)    '1～19

                    tmpRitu(1, ii) = zyuniTansyo(ii, tarTime)          '○単勝
                    tmpRitu(2, ii) = zyuniHukusyo(ii, tarTime)         '○複勝
                    tmpRitu(3, ii) = zyuniUmaHuku(ii, tarTime)         '○馬複
                    tmpRitu(4, ii) = zyuniUmaTan(ii, tarTime)          '○馬単
                    tmpRitu(5, ii) = zyuniSanrenHuku(ii, tarTime)      '○三連複
                    tmpRitu(6, ii) = zyuniSanrenTan(ii, tarTime)       '○三連単
                    tmpRitu(7, ii) = zyuniWide(ii, tarTime)            '○wide

                    For jj As Integer = 1 To 7
                        ' "#0" rounds to a whole number for display, so 3.6 shows as "4" while
                        ' tmpRitu keeps 3.6.
                        tmpNouryoku(jj, ii) = Format(tmpRitu(jj, ii), "#0")
                    Next

                Next

        End Select
        '■グリッド３に能力のセット-----------------------------------------------------------------------------------------

        '表を初期化
        frm01Main.DataGridView3.Visible = False
        ' One row per runner plus one more row. Runner ii is written to row ii - 1, so runner 1 is
        ' row 0 and the extra last row gets no values.
        frm01Main.DataGridView3.RowCount = R_tousuu(0, tarRno) + 1        'ヘッダー
        ' The loop below fills all 20 columns, 0 through 19: bracket, runner, ability, rank, mark,
        ' odds, then seven value/差 pairs.
        frm01Main.DataGridView3.ColumnCount = 20        '19項目
        frm01Main.DataGridView3.RowHeadersVisible = False
        frm01Main.DataGridView3.EnableHeadersVisualStyles = False

        ' Clearing every cell to "" matters. Difference cells are only written when both inputs
        ' are positive, so the others must hold "" for the colouring pass to treat them as empty.
        ' Clearing also drops values left from an earlier race with more runners.
        For ii As Integer = 0 To frm01Main.DataGridView3.Columns.Count - 1
            For jj As Integer = 0 To frm01Main.DataGridView3.Rows.Count - 1
                frm01Main.DataGridView3.Item(ii, jj).Value = ""
            Next
        Next

        ' Column 0 colours are reset first because bracket 1 and unknown bracket values set no
        ' colour, so a colour from an earlier draw would otherwise stay.
        For tmpRow As Integer = 0 To frm01Main.DataGridView3.Rows.Count - 1
            frm01Main.DataGridView3.Item(0, tmpRow).Style.BackColor = Color.White
            frm01Main.DataGridView3.Item(0, tmpRow).Style.ForeColor = Color.Black
        Next

        '列幅の変数
        Dim widthTore As Integer            '取消欄の幅
        Dim widthSabun As Integer

        ' widthTore is used for the narrow columns (bracket, number, rank, mark) and widthSabun
        ' for the numeric ones.
        widthTore = 25                      '幅は仮
        widthSabun = 45                       '幅は仮

        ' Set once per runner from anaHensaChi and subtracted in all seven difference columns.
        Dim tmpHensa As Single      '偏差
        Dim tmpCol As Integer       '書く列
        For ii As Integer = 1 To R_tousuu(0, tarRno)     '1～19頭

            '偏差をセット
            tmpHensa = anaHensaChi(ii)

            '枠
            tmpCol = 0

            ' Column-level width, alignment and header settings are applied again on every runner
            ' pass. Only the Item assignments differ by row.
            frm01Main.DataGridView3.Columns(tmpCol).Width = widthTore              ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Bracket 1 and values outside 1 to 8 set no colour here and keep the white/black
            ' reset from above.
            Select Case U_waku(ii)          '枠
                Case 1 '○白
                Case 2 '●黒
                    frm01Main.DataGridView3.Item(tmpCol, ii - 1).Style.BackColor = Color.Black
                    frm01Main.DataGridView3.Item(tmpCol, ii - 1).Style.ForeColor = Color.White
                Case 3 '○赤枠
                    frm01Main.DataGridView3.Item(tmpCol, ii - 1).Style.BackColor = Color.Red
                Case 4 '○青
                    frm01Main.DataGridView3.Item(tmpCol, ii - 1).Style.BackColor = Color.LightBlue
                Case 5 '○黄色
                    frm01Main.DataGridView3.Item(tmpCol, ii - 1).Style.BackColor = Color.LightYellow
                Case 6 '○緑
                    frm01Main.DataGridView3.Item(tmpCol, ii - 1).Style.BackColor = Color.LightGreen
                Case 7 '●橙枠
                    frm01Main.DataGridView3.Item(tmpCol, ii - 1).Style.BackColor = Color.Orange
                Case 8 '○桃
                    frm01Main.DataGridView3.Item(tmpCol, ii - 1).Style.BackColor = Color.Pink
                Case Else

            End Select

            ' The "##" format shows 0 as an empty string, so a bracket value of 0 leaves the cell
            ' blank.
            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(U_waku(ii), "##")

            '馬番
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).Width = widthTore              ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' The runner number shown is the loop index itself, so the grid assumes the arrays are
            ' indexed by runner number.
            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(ii, "##")

            '能力
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "能力"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.Green
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.ForeColor = Color.White

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun               ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.BackColor = Color.Green
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.ForeColor = Color.White
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight      '右詰め

            ' Same value as tmpHensa, shown with one decimal. It is the base that every 差 column
            ' subtracts.
            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(anaHensaChi(ii), "#0.0")

            '偏差値順位
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = ""
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthTore               ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight      '右詰め

            ' The rank is written as stored, with no formatting.
            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = hensaChiRank(ii)

            '印
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).Width = widthTore               ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter      '中央揃え
            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = SirusiNew(ii)

            'odds
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "odds"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun  ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight      '右詰め
            ' Win odds are read at the same time slot as the bet-type values.
            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(oddsTansyo(ii, tarTime), "#0.0")

            '単勝
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "単勝"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LightCyan                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun              ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.BackColor = Color.LightCyan                             '背景色
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め

            ' Shows the text prepared above, so in 得票 mode this is the probability times 100.
            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = tmpNouryoku(1, ii)    '確率（単勝）

            '単勝差
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "差"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LightCyan                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun             ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め
            ' A difference is written only when both the runner's base value and the raw source
            ' value are above zero; otherwise the cell keeps "" from the clearing pass. For
            ' example, 55.0 minus 50.0 shows "5.0", and in 得票 mode the unscaled 0.20 minus 50.0
            ' shows "-49.8".
            If tmpHensa > 0 And tmpRitu(1, ii) > 0 Then
                frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(tmpRitu(1, ii) - tmpHensa, "#0.0")    '差（単勝）
            End If

            '複勝
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "複勝"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LightCyan                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun              ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.BackColor = Color.LightCyan                             '背景色
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め

            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = tmpNouryoku(2, ii)    '確率（複勝）

            '複勝差
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "差"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LightCyan                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun             ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め
            ' Same rule as the win difference, using the place value at index 2.
            If tmpHensa > 0 And tmpRitu(2, ii) > 0 Then
                frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(tmpRitu(2, ii) - tmpHensa, "#0.0")    '差（複勝）
            End If

            '馬複
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "馬複"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LavenderBlush                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun              ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.BackColor = Color.LavenderBlush                             '背景色
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め

            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = tmpNouryoku(3, ii)    '確率（馬複）


            '馬複差
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "差"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LavenderBlush                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun             ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め
            ' Uses index 3 of tmpRitu, the 馬複 value, with the same positive-inputs rule.
            If tmpHensa > 0 And tmpRitu(3, ii) > 0 Then
                frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(tmpRitu(3, ii) - tmpHensa, "#0.0")    '差（馬複）
            End If

            '馬単
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "馬単"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LavenderBlush                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun              ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.BackColor = Color.LavenderBlush                             '背景色
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め

            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = tmpNouryoku(4, ii)    '確率（馬単）

            '馬単差
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "差"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LavenderBlush                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun             ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め
            ' Uses index 4, the 馬単 value, with the same rule.
            If tmpHensa > 0 And tmpRitu(4, ii) > 0 Then
                frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(tmpRitu(4, ii) - tmpHensa, "#0.0")    '差（馬単）
            End If


            'Wide
            tmpCol = tmpCol + 1
            ' In the grid, Wide (array index 7) comes before 三複 and 三単 (indices 5 and 6), so
            ' column order does not follow the array index order.
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "Wide"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.Honeydew                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun              ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.BackColor = Color.Honeydew                             '背景色
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め

            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = tmpNouryoku(7, ii)    '確率（Wide）

            'Wide差
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "差"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.Honeydew                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun             ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め
            ' Difference for index 7, placed directly after the Wide value column.
            If tmpHensa > 0 And tmpRitu(7, ii) > 0 Then
                frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(tmpRitu(7, ii) - tmpHensa, "#0.0")   '差（Wide）
            End If

            '三複
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "三複"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LightYellow                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun              ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.BackColor = Color.LightYellow                             '背景色
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め

            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = tmpNouryoku(5, ii)    '確率（三複）


            '三複差
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "差"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LightYellow                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun             ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め
            ' Difference for index 5 (三連複), written under the same positive-inputs rule.
            If tmpHensa > 0 And tmpRitu(5, ii) > 0 Then
                frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(tmpRitu(5, ii) - tmpHensa, "#0.0")   '差（三複）
            End If

            '三単
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "三単"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LightYellow                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun              ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.BackColor = Color.LightYellow                             '背景色
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め

            frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = tmpNouryoku(6, ii)    '確率（三単）


            '三単差
            tmpCol = tmpCol + 1
            frm01Main.DataGridView3.Columns(tmpCol).HeaderText = "差"
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    '中央揃え
            frm01Main.DataGridView3.Columns(tmpCol).HeaderCell.Style.BackColor = Color.LightYellow                             '背景色

            frm01Main.DataGridView3.Columns(tmpCol).Width = widthSabun             ' 列幅
            frm01Main.DataGridView3.Columns(tmpCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight   '右詰め
            ' Difference for index 6 (三連単), the last column, number 19.
            If tmpHensa > 0 And tmpRitu(6, ii) > 0 Then
                frm01Main.DataGridView3.Item(tmpCol, ii - 1).Value = Format(tmpRitu(6, ii) - tmpHensa, "#0.0")   '差（三単）
            End If

            ' Leaves tmpCol at 20. It is set back to 0 at the top of the next runner pass.
            tmpCol = tmpCol + 1

        Next

        '水準点を取得

        '基礎能力の閾値を取得（確率→閾値に変換）
        Dim sikiiNouryoku() As Single       '0は数値を入れないので[4][3][2][1]とする
        ' Element 0 is left empty so thresholds can be addressed as 1 to 4, copied one for one
        ' from sikiiHensaChiNouryoku.
        ReDim sikiiNouryoku(4)
        For jj As Integer = 1 To 4
            sikiiNouryoku(jj) = sikiiHensaChiNouryoku(jj)
        Next

        '差の列に色を付ける
        For sabunCol As Integer = 0 To frm01Main.DataGridView3.Columns.Count - 1
            ' Difference columns are found by header text alone, so this matches the seven 差
            ' columns. Renaming one of those headers would leave it uncoloured, and any other
            ' column titled 差 would be coloured too.
            If frm01Main.DataGridView3.Columns(sabunCol).HeaderText = "差" Then
                ' Covers only the runner rows; the extra last row keeps its default style.
                For tmpRow As Integer = 0 To R_tousuu(0, tarRno) - 1
                    ' Cells holding "" (no difference written) or "-" are skipped and painted
                    ' white below, so only numeric text reaches the Single conversion.
                    If frm01Main.DataGridView3.Item(sabunCol, tmpRow).Value <> "" And frm01Main.DataGridView3.Item(sabunCol, tmpRow).Value <> "-" Then
                        ' The formatted text is converted back to a number, so "-3.5" becomes -3.5
                        ' for the comparisons.
                        Dim tmpNouryokuVal As Single = frm01Main.DataGridView3.Item(sabunCol, tmpRow).Value     '基礎能力

                        '基礎能力
                        If tmpNouryokuVal <= sikiiNouryoku(1) Then
                            frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.BackColor = Color.Red
                            frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.ForeColor = Color.White
                        ElseIf tmpNouryokuVal <= sikiiNouryoku(2) Then
                            frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.BackColor = Color.MistyRose
                            frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.ForeColor = Color.Black
                        ElseIf tmpNouryokuVal >= sikiiNouryoku(4) Then
                            frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.BackColor = Color.DarkBlue
                            frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.ForeColor = Color.White
                        ElseIf tmpNouryokuVal >= sikiiNouryoku(3) Then
                            frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.BackColor = Color.LightSkyBlue
                            frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.ForeColor = Color.Black
                        Else
                            frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.BackColor = Color.White
                            frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.ForeColor = Color.Black
                        End If

                    Else
                        '何も入力がなければ白
                        frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.BackColor = Color.White
                        frm01Main.DataGridView3.Item(sabunCol, tmpRow).Style.ForeColor = Color.Black
                    End If

                Next
            End If
        Next

        ' The grid was hidden before rows and columns were rebuilt, so all the cell and style
        ' changes above happen while it is not shown.
        frm01Main.DataGridView3.Visible = True

        'グリッド上の時刻指定コンボボックスの表示
        frm01Main.ComboBox11.Visible = True
        ' The time and source combos are shown but disabled, so the display cannot be switched to
        ' another slot or source until they are enabled again elsewhere.
        frm01Main.ComboBox11.Enabled = False     'リセットボタンを押すまでは使用不可
        frm01Main.Label10.Visible = True
        frm01Main.ComboBox10.Visible = True
        frm01Main.ComboBox10.Enabled = False     'リセットボタンを押すまでは使用不可
        frm01Main.Label9.Visible = True

        '表の再表示（上記で消したのでここで表示）
        frm01Main.DataGridView3.Visible = True


        ' Exit Sub keeps the normal path from falling into the error handler below.
        Exit Sub

EREND:
        ' Clears the active handler, so an error raised while showing the message is not caught
        ' here again.
        On Error GoTo 0

        ' The message only reports that this routine failed. The sub then ends without finishing
        ' the grid update.
        MsgBox("Error-subWriteGridNouryok")

    End Sub


End Module
