' Fetches the current odds of one race from a set of odds web pages, turns them into per-horse
' share ratios, standard scores and ranks for one time slot, and saves all of it to the odds
' database. subNewOdds is the entry point for the selected race: it picks the time slot, calls
' subOddsRead and, when the read succeeded, updates the main form's time lists, grids and graph.
' subOddsRead runs a fixed order: pIniPara, then the page parsers, then pCalRitu02, pCalHensaChi
' and pCalZyuni, then pWriteDB. The parsers fill shared odds arrays that hold only the latest
' read, while the ratio, score and rank arrays are indexed by horse and time slot. The module flag
' booHantei carries the outcome of the read from the parsers back to subNewOdds.
Imports ADODB

Module Mod_12_OddsRead

    ''' <summary>
    ''' Outcome of the latest read, shared by subOddsRead, the page parsers and subNewOdds. It is
    ''' True while the race has win odds and each page loaded without the no-odds marker. It becomes
    ''' False after a failed load, a no-odds page, or no horse with win odds.
    ''' </summary>
    Dim booHantei As Boolean

    '--------------------------------------------------------------------------
    Public Sub subNewOdds()
        ' When booKanri is True no handler is set, so errors are not caught here and go up to the
        ' caller. When it is False, any error jumps to Err_Sub and ends in a message box. Every
        ' sub in this module follows the same rule.
        If booKanri = False Then On Error GoTo Err_Sub

        subRaceStart(R_no)

        Dim TimeNo02 As Integer
        ' TimeNo02 is the slot number that F_calTimeNo gives for the current time; it indexes the
        ' second dimension of the per-slot arrays.
        TimeNo02 = F_calTimeNo(Now)

        Dim R_timeNo01 As Integer
        ' R_stime(0, R_no) is joined to the date with ":00" appended, so it must be hour and
        ' minute text that CDate can parse with the date. If the current slot is later than the
        ' start slot, TimeNo02 is capped to it, so reads made after the start overwrite the start
        ' slot instead of making new slots.
        R_timeNo01 = F_calTimeNo(CDate(Format(R_date, "yyyy/MM/dd") & " " & R_stime(0, R_no) & ":00"))
        If TimeNo02 > R_timeNo01 Then
            TimeNo02 = R_timeNo01
        End If
        ' Venue index 0 is used, matching R_stime(0, ...) and R_tousuu(0, ...) read in this sub.
        subOddsRead(0, R_no, TimeNo02)

        ' booHantei is read after subOddsRead returns. If any odds page failed to load or showed
        ' the no-odds marker, the form is left unchanged, even though pWriteDB may already have
        ' written the data.
        If booHantei = True Then
            Dim m_tarTime1 As Date
            Dim tousuu As Integer
            Dim tarNo As Integer

            m_tarTime1 = F_calTimeNoToTime(TimeNo02)
            ' New times go to index 0, so each list is newest first. ComboBox6 gets the entry but
            ' keeps its current selection.
            ' A slot read before is in the lists already, as subRaceStart filled them.
            If Not frm01Main.ComboBox3.Items.Contains(Format(m_tarTime1, "HH:mm")) Then frm01Main.ComboBox3.Items.Insert(0, Format(m_tarTime1, "HH:mm"))
            frm01Main.ComboBox3.Text = Format(m_tarTime1, "HH:mm")
            If Not frm01Main.ComboBox6.Items.Contains(Format(m_tarTime1, "HH:mm")) Then frm01Main.ComboBox6.Items.Insert(0, Format(m_tarTime1, "HH:mm"))
            If Not frm01Main.ComboBox11.Items.Contains(Format(m_tarTime1, "HH:mm")) Then frm01Main.ComboBox11.Items.Insert(0, Format(m_tarTime1, "HH:mm"))
            frm01Main.ComboBox11.Text = Format(m_tarTime1, "HH:mm")


            tousuu = R_tousuu(0, R_no)
            For tarNo = 1 To tousuu
                ' Column 0 of oddsTansyo holds the read just made. Copying it into column TimeNo02
                ' keeps a per-slot copy in the same array, and pIniPara clears only column 0 at
                ' the next read, so this copy survives later reads.
                oddsTansyo(tarNo, TimeNo02) = oddsTansyo(tarNo, 0)
            Next tarNo
            subWriteGrid(R_no)
            subWriteGridNouryoku(R_no)
            subWriteGraphGrid(R_no)
            ' The graph drawn depends on the text in ComboBox7. The first case shows PictureBox2
            ' and the second hides it; both show ComboBox9 and relabel Label8. Any other text
            ' draws no graph and leaves these controls as they are.
            Select Case frm01Main.ComboBox7.Text
                Case "全式別一覧(単一馬)"
                    subDrawGraph(R_no)

                    frm01Main.ComboBox9.Visible = True
                    frm01Main.Label8.Text = "強調式別"
                    frm01Main.Label8.Visible = True
                    frm01Main.PictureBox2.Visible = True
                Case "全馬一覧"
                    subDrawGraphZenba(R_no)

                    frm01Main.ComboBox9.Visible = True
                    frm01Main.Label8.Text = "表示式別"
                    frm01Main.Label8.Visible = True
                    frm01Main.PictureBox2.Visible = False
                Case Else

            End Select

            frm01Main.ToolStripStatusLabel1.Text = Format(m_tarTime1, "HH:mm") & "のオッズ情報を追加"

        End If


        Exit Sub
' Reached only when booKanri is False; the message names this sub, and every step after the
' failing one is skipped.
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-subNewOdds")
    End Sub
    '--------------------------------------------------------------------------
    Public Sub subOddsRead(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)

        If booKanri = False Then On Error GoTo Err_Sub

        Dim tousuu As Integer


        ' Set True before any page is read. Each parser sets it False when its page fails to load
        ' or shows the no-odds marker.
        booHantei = True

        ' pIniPara must come first. The parsers write only cells whose text is a valid number, so
        ' without clearing, odds from an earlier race or read would stay in cells the new page
        ' leaves empty. pCalRitu02 also adds onto the ratio cells of tarTimeNo, which must
        ' therefore start at 0.
        pIniPara(tarTimeNo)

        frm01Main.ToolStripStatusLabel1.Text = F_nagoyaName(R_zyo(tarZyoNo)) & "-" & CStr(tarRno) & "Rを読込・・・"
        ' Refresh repaints the form so the status text shows before the page reads below start.
        frm01Main.Refresh()

        ' R_code is the key of every database row written for this race. It is R_zyo of the venue,
        ' then the date as yyMMdd, then the race number as two digits; race 5, for example, ends
        ' in "05".
        R_code(tarZyoNo, tarRno) = R_zyo(tarZyoNo) & Format(R_date, "yyMMdd") & Format(tarRno, "00")

        ' pOddsTansyo runs alone first because its win odds decide whether the rest of the read
        ' goes on.
        pOddsTansyo(tarZyoNo, tarRno, tarTimeNo)

        'オッズが無いレースを判別
        tousuu = R_tousuu(tarZyoNo, tarRno)
        ' After this loop booHantei is True only if some horse has win odds above 0. The first
        ' such horse stops the loop with True, and a 0 for every horse leaves it False. With
        ' tousuu 0 the loop doesn't run, and the flag keeps the value pOddsTansyo left.
        For i = 1 To tousuu
            If oddsTansyo(i, 0) > 0 Then
                booHantei = True
                Exit For
            Else
                booHantei = False
            End If
        Next i


        If booHantei = True Then

            ' The remaining pages are read only for a race with win odds. A failed page sets
            ' booHantei False but does not stop the steps below, since the check is already done;
            ' that page's arrays keep the zeros from pIniPara. An error caught inside a parser
            ' also returns here normally.
            pOddsUmaHuku(tarZyoNo, tarRno, tarTimeNo)
            pOddsUmaTan(tarZyoNo, tarRno, tarTimeNo)
            pOddsSanrenHuku(tarZyoNo, tarRno, tarTimeNo)
            pOddsSanrenTan(tarZyoNo, tarRno, tarTimeNo)
            pOddsWide(tarZyoNo, tarRno, tarTimeNo)

            frm01Main.ToolStripStatusLabel1.Text = F_nagoyaName(R_zyo(tarZyoNo)) & "-" & CStr(tarRno) & "Rを処理中・・・"
            frm01Main.Refresh()
            ' The order of the three calculations matters: pCalHensaChi and pCalZyuni both read
            ' the ratio arrays that pCalRitu02 fills for tarTimeNo.
            pCalRitu02(tarZyoNo, tarRno, tarTimeNo)
            pCalHensaChi(tarZyoNo, tarRno, tarTimeNo)
            pCalZyuni(tarZyoNo, tarRno, tarTimeNo)

            ' pWriteDB stores odds, ratios, scores and ranks in one pass, then marks the race and
            ' slot as read in T_ReadOdds.
            pWriteDB(tarZyoNo, tarRno, tarTimeNo)
        End If

        Exit Sub
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-subOddsRead")
    End Sub
    '--------------------------------------------------------------------------
    Private Sub pOpenRs01(ByVal ParamArray paraValues() As Object)
        ' Runs the query held in the module-level strSQL, using positional ? placeholders, and
        ' opens the result into dbRs01 on dbCon01. dbCon01 must already be open and dbRs01 closed,
        ' which is why pWriteDB closes the recordset after every Update.
        Dim dbCmd As New ADODB.Command
        dbCmd.ActiveConnection = dbCon01
        dbCmd.CommandText = strSQL
        ' Values are appended in argument order, so callers must pass them in the order the ?
        ' marks appear in strSQL.
        For Each paraValue As Object In paraValues
            If TypeOf paraValue Is String Then
                ' Strings are bound as wide-character text sized to their length, raised to at
                ' least 1 so an empty string still gets a positive size. Every other value is
                ' bound as an integer.
                dbCmd.Parameters.Append(dbCmd.CreateParameter("", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(CStr(paraValue))), paraValue))
            Else
                dbCmd.Parameters.Append(dbCmd.CreateParameter("", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 0, paraValue))
            End If
        Next
        ' A keyset cursor with optimistic locking lets the caller read RecordCount, add a row and
        ' update it, all on the same recordset.
        dbRs01.Open(dbCmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
    End Sub
    '--------------------------------------------------------------------------
    Private Sub pWriteDB(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)
        '---------------------
        If booKanri = False Then On Error GoTo Err_Sub
        '---------------------
        ADO_dbOpen(1, OddsDbName, "YOUR_DB_PASSWORD")
        '------------------
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            ' Each table is written as an upsert: select the row with this key, start a new one
            ' with AddNew if none comes back, set every field including the key, then Update. A
            ' second read of the same race and slot replaces the earlier values instead of adding
            ' rows. Here each horse gets one row with its win odds and both oddsHukusyo values.
            strSQL = "SELECT * FROM T_OddsTansyo"
            strSQL = strSQL & " WHERE  R_code = ?"
            strSQL = strSQL & " AND  tarNo = ?"
            strSQL = strSQL & " AND  timeNo = ?"
            ' The horse number goes in as text and is bound as a wide-character parameter; the
            ' slot number is bound as an integer.
            pOpenRs01(R_code(tarZyoNo, tarRno), CStr(i), tarTimeNo)

            If dbRs01.RecordCount = 0 Then dbRs01.AddNew()

            dbRs01.Fields("R_code").Value = R_code(tarZyoNo, tarRno)
            dbRs01.Fields("tarNo").Value = i
            dbRs01.Fields("timeNo").Value = tarTimeNo
            dbRs01.Fields("oddsTansyo").Value = oddsTansyo(i, 0)
            dbRs01.Fields("oddsHukusyo01").Value = oddsHukusyo(i, 1)
            dbRs01.Fields("oddsHukusyo02").Value = oddsHukusyo(i, 2)

            dbRs01.Update()
            dbRs01.Close()
        Next i
        '---------------------
        '---------------------
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                ' Only pairs with odds above 0 get a row. A pair with no odds on this read leaves
                ' any existing row for this slot untouched.
                If oddsUmaHuku(i, j) > 0 Then
                    strSQL = "SELECT * FROM T_OddsUmaHuku"
                    strSQL = strSQL & " WHERE  R_code = ?"
                    strSQL = strSQL & " AND  tarNo02 = ?"
                    strSQL = strSQL & " AND  tarNo01 = ?"
                    strSQL = strSQL & " AND  timeNo = ?"
                    ' The WHERE clause names tarNo02 before tarNo01, so j is passed before i to
                    ' match the placeholder order.
                    pOpenRs01(R_code(tarZyoNo, tarRno), CStr(j), CStr(i), tarTimeNo)

                    If dbRs01.RecordCount = 0 Then dbRs01.AddNew()

                    dbRs01.Fields("R_code").Value = R_code(tarZyoNo, tarRno)
                    dbRs01.Fields("tarNo01").Value = i
                    dbRs01.Fields("tarNo02").Value = j
                    dbRs01.Fields("timeNo").Value = tarTimeNo
                    dbRs01.Fields("oddsUmaHuku").Value = oddsUmaHuku(i, j)

                    dbRs01.Update()
                    dbRs01.Close()
                End If
            Next j
        Next i
        '---------------------
        '---------------------
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                ' A Wide pair is saved only when its value at index 2 is above 0; the value at
                ' index 1 is stored beside it and can be 0.
                If oddsWide(i, j, 2) > 0 Then
                    strSQL = "SELECT * FROM T_OddsWide"
                    strSQL = strSQL & " WHERE  R_code = ?"
                    strSQL = strSQL & " AND  tarNo02 = ?"
                    strSQL = strSQL & " AND  tarNo01 = ?"
                    strSQL = strSQL & " AND  timeNo = ?"
                    pOpenRs01(R_code(tarZyoNo, tarRno), CStr(j), CStr(i), tarTimeNo)

                    If dbRs01.RecordCount = 0 Then dbRs01.AddNew()

                    dbRs01.Fields("R_code").Value = R_code(tarZyoNo, tarRno)
                    dbRs01.Fields("tarNo01").Value = i
                    dbRs01.Fields("tarNo02").Value = j
                    dbRs01.Fields("timeNo").Value = tarTimeNo
                    dbRs01.Fields("oddsWide01").Value = oddsWide(i, j, 1)
                    dbRs01.Fields("oddsWide02").Value = oddsWide(i, j, 2)

                    dbRs01.Update()
                    dbRs01.Close()
                End If
            Next j
        Next i

        '---------------------
        '---------------------
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                If oddsUmaTan(i, j) > 0 Then
                    strSQL = "SELECT * FROM T_OddsUmaTan"
                    strSQL = strSQL & " WHERE  R_code = ?"
                    strSQL = strSQL & " AND  tarNo02 = ?"
                    strSQL = strSQL & " AND  tarNo01 = ?"
                    strSQL = strSQL & " AND  timeNo = ?"
                    pOpenRs01(R_code(tarZyoNo, tarRno), CStr(j), CStr(i), tarTimeNo)

                    If dbRs01.RecordCount = 0 Then dbRs01.AddNew()

                    dbRs01.Fields("R_code").Value = R_code(tarZyoNo, tarRno)
                    dbRs01.Fields("tarNo01").Value = i
                    dbRs01.Fields("tarNo02").Value = j
                    dbRs01.Fields("timeNo").Value = tarTimeNo
                    dbRs01.Fields("oddsUmaTan").Value = oddsUmaTan(i, j)

                    dbRs01.Update()
                    dbRs01.Close()
                End If
            Next j
        Next i
        '---------------------
        If booOddsSanren = True Then
            '---------------------
            For i = 1 To R_tousuu(tarZyoNo, tarRno)
                ' The two Sanren tables are written only when booOddsSanren is True. Up to 18 × 18
                ' × 18 cells are checked, with one select-and-update round trip for each
                ' combination that has odds.
                For j = 1 To R_tousuu(tarZyoNo, tarRno)
                    For k = 1 To R_tousuu(tarZyoNo, tarRno)

                        If oddsSanrenHuku(i, j, k) > 0 Then
                            strSQL = "SELECT * FROM T_OddsSanrenHuku"
                            strSQL = strSQL & " WHERE  R_code = ?"
                            strSQL = strSQL & " AND  tarNo02 = ?"
                            strSQL = strSQL & " AND  tarNo01 = ?"
                            strSQL = strSQL & " AND  tarNo03 = ?"
                            strSQL = strSQL & " AND  timeNo = ?"
                            ' The placeholder order is tarNo02, tarNo01, tarNo03, so the values go
                            ' in as j, i, k.
                            pOpenRs01(R_code(tarZyoNo, tarRno), CStr(j), CStr(i), CStr(k), tarTimeNo)

                            If dbRs01.RecordCount = 0 Then dbRs01.AddNew()

                            dbRs01.Fields("R_code").Value = R_code(tarZyoNo, tarRno)
                            dbRs01.Fields("tarNo01").Value = i
                            dbRs01.Fields("tarNo02").Value = j
                            dbRs01.Fields("tarNo03").Value = k
                            dbRs01.Fields("timeNo").Value = tarTimeNo
                            dbRs01.Fields("oddsSanrenHuku").Value = oddsSanrenHuku(i, j, k)

                            dbRs01.Update()
                            dbRs01.Close()
                        End If
                    Next k
                Next j
            Next i
            '---------------------
            '---------------------
            For i = 1 To R_tousuu(tarZyoNo, tarRno)
                For j = 1 To R_tousuu(tarZyoNo, tarRno)
                    For k = 1 To R_tousuu(tarZyoNo, tarRno)

                        If oddsSanrenTan(i, j, k) > 0 Then
                            strSQL = "SELECT * FROM T_OddsSanrenTan"
                            strSQL = strSQL & " WHERE  R_code = ?"
                            strSQL = strSQL & " AND  tarNo02 = ?"
                            strSQL = strSQL & " AND  tarNo01 = ?"
                            strSQL = strSQL & " AND  tarNo03 = ?"
                            strSQL = strSQL & " AND  timeNo = ?"
                            pOpenRs01(R_code(tarZyoNo, tarRno), CStr(j), CStr(i), CStr(k), tarTimeNo)

                            If dbRs01.RecordCount = 0 Then dbRs01.AddNew()

                            dbRs01.Fields("R_code").Value = R_code(tarZyoNo, tarRno)
                            dbRs01.Fields("tarNo01").Value = i
                            dbRs01.Fields("tarNo02").Value = j
                            dbRs01.Fields("tarNo03").Value = k
                            dbRs01.Fields("timeNo").Value = tarTimeNo
                            dbRs01.Fields("oddsSanrenTan").Value = oddsSanrenTan(i, j, k)

                            dbRs01.Update()
                            dbRs01.Close()
                        End If
                    Next k
                Next j
            Next i
            '---------------------
        End If
        '---------------------
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            ' Each horse gets one row holding the ratio, standard score and rank of all seven bet
            ' types at tarTimeNo, taken from the columns the calculation subs just filled.
            strSQL = "SELECT * FROM T_TokuhyoRitu"
            strSQL = strSQL & " WHERE  R_code = ?"
            strSQL = strSQL & " AND  tarNo = ?"
            strSQL = strSQL & " AND  timeNo = ?"
            ' Here the horse number is passed as an Integer and is bound as an integer parameter.
            pOpenRs01(R_code(tarZyoNo, tarRno), i, tarTimeNo)

            If dbRs01.RecordCount = 0 Then dbRs01.AddNew()

            dbRs01.Fields("R_code").Value = R_code(tarZyoNo, tarRno)
            dbRs01.Fields("tarNo").Value = i
            dbRs01.Fields("timeNo").Value = tarTimeNo
            dbRs01.Fields("rituTansyo").Value = rituTansyo(i, tarTimeNo)
            dbRs01.Fields("rituHukusyo").Value = rituHukusyo(i, tarTimeNo)
            dbRs01.Fields("rituUmaHuku").Value = rituUmaHuku(i, tarTimeNo)
            dbRs01.Fields("rituUmaTan").Value = rituUmaTan(i, tarTimeNo)
            dbRs01.Fields("rituSanrenHuku").Value = rituSanrenHuku(i, tarTimeNo)
            dbRs01.Fields("rituSanrenTan").Value = rituSanrenTan(i, tarTimeNo)
            dbRs01.Fields("rituWide").Value = rituWide(i, tarTimeNo)

            dbRs01.Fields("hensaTansyo").Value = hensaTansyo(i, tarTimeNo)
            dbRs01.Fields("hensaHukusyo").Value = hensaHukusyo(i, tarTimeNo)
            dbRs01.Fields("hensaUmaHuku").Value = hensaUmaHuku(i, tarTimeNo)
            dbRs01.Fields("hensaUmaTan").Value = hensaUmaTan(i, tarTimeNo)
            dbRs01.Fields("hensaSanrenHuku").Value = hensaSanrenHuku(i, tarTimeNo)
            dbRs01.Fields("hensaSanrenTan").Value = hensaSanrenTan(i, tarTimeNo)
            dbRs01.Fields("hensaWide").Value = hensaWide(i, tarTimeNo)

            dbRs01.Fields("zyuniTansyo").Value = zyuniTansyo(i, tarTimeNo)
            dbRs01.Fields("zyuniHukusyo").Value = zyuniHukusyo(i, tarTimeNo)
            dbRs01.Fields("zyuniUmaHuku").Value = zyuniUmaHuku(i, tarTimeNo)
            dbRs01.Fields("zyuniUmaTan").Value = zyuniUmaTan(i, tarTimeNo)
            dbRs01.Fields("zyuniSanrenHuku").Value = zyuniSanrenHuku(i, tarTimeNo)
            dbRs01.Fields("zyuniSanrenTan").Value = zyuniSanrenTan(i, tarTimeNo)
            dbRs01.Fields("zyuniWide").Value = zyuniWide(i, tarTimeNo)

            dbRs01.Update()
            dbRs01.Close()
        Next i
        '---------------------
        '---------------------
        strSQL = "SELECT * FROM T_ReadOdds"
        strSQL = strSQL & " WHERE  R_code = ?"
        strSQL = strSQL & " AND  timeNo = ?"

        pOpenRs01(R_code(tarZyoNo, tarRno), tarTimeNo)

        If dbRs01.RecordCount = 0 Then dbRs01.AddNew()
        dbRs01.Fields("R_code").Value = R_code(tarZyoNo, tarRno)
        dbRs01.Fields("timeNo").Value = tarTimeNo
        dbRs01.Fields("R_date").Value = R_date
        dbRs01.Update()

        dbRs01.Close()
        '-------------------------
        dbCon01.Close()

        Exit Sub
Err_Sub:
        On Error GoTo 0
        ' What the error left open is closed, so that the next read can open them again.
        If dbRs01.State = ObjectStateEnum.adStateOpen Then dbRs01.Close()
        If dbCon01.State = ObjectStateEnum.adStateOpen Then dbCon01.Close()
        MsgBox("Error-pWriteDB")
    End Sub
    '--------------------------------------------------------------------------
    Private Sub pCalZyuni(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)
        ' Ranks horses for each bet type by their ratio at tarTimeNo, largest ratio first,
        ' starting at 1, and writes the rank into the zyuni arrays. A horse that is not ranked
        ' keeps 0.
        If booKanri = False Then On Error GoTo Err_Sub

        Dim tousuu As Integer
        '---------------------
        Dim sortedRitu() As Single
        Dim umaRitu() As Single
        Dim rankUmaNo() As Integer

        '---------------------
        For i = 0 To 18
            ' These six rank arrays are cleared for every horse row from 0 to 18 and every slot
            ' from 0 to 1000. After this call they hold ranks only for tarTimeNo.
            For j = 0 To 1000
                zyuniTansyo(i, j) = 0
                zyuniHukusyo(i, j) = 0
                zyuniUmaHuku(i, j) = 0
                zyuniUmaTan(i, j) = 0
                zyuniSanrenTan(i, j) = 0
                zyuniSanrenHuku(i, j) = 0
            Next j
        Next i
        '---------------------
        '確率順位
        '---------------------

        ReDim sortedRitu(R_tousuu(tarZyoNo, tarRno) - 1)
        ' sortedRitu has tousuu cells (0 to tousuu-1) for sorting. umaRitu and rankUmaNo have
        ' tousuu+1 cells, so horse numbers index them directly. All three arrays are reused for
        ' every bet type below.
        ReDim umaRitu(R_tousuu(tarZyoNo, tarRno))
        ReDim rankUmaNo(R_tousuu(tarZyoNo, tarRno))

        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            ' A horse without a positive ratio gets -100, lower than any real ratio. It sorts to
            ' the front and the rank loop skips it.
            If rituTansyo(i, tarTimeNo) > 0 Then
                umaRitu(i) = rituTansyo(i, tarTimeNo)
            Else
                umaRitu(i) = -100
            End If
        Next i

        tousuu = R_tousuu(tarZyoNo, tarRno)
        For i = 1 To tousuu
            If umaRitu(i) > 0 Then
                sortedRitu(i - 1) = umaRitu(i)
            Else
                sortedRitu(i - 1) = -100
            End If
        Next i

        Array.Sort(sortedRitu)

        ' Example with three horses and Tansyo ratios 0.2, 0.5 and 0: umaRitu is (_, 0.2, 0.5,
        ' -100), and sortedRitu sorts to (-100, 0.2, 0.5). Rank 1 reads 0.5 and finds horse 2;
        ' rank 2 reads 0.2 and finds horse 1. Rank 3 reads -100 and is skipped, so horse 3 keeps
        ' rank 0.
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If sortedRitu(R_tousuu(tarZyoNo, tarRno) - i) > -100 Then
                ' sortedRitu is sorted ascending, so reading it from the end gives the largest
                ' value first. Rank i then goes to the horse whose value in umaRitu matches
                ' it. umaRitu is 1-based, with index 0 left at 0, so IndexOf from index 1
                ' returns the horse number directly. The ranked horse is then set to -100, so a
                ' horse tied with it is found for the next rank.
                rankUmaNo(i) = Array.IndexOf(umaRitu, sortedRitu(R_tousuu(tarZyoNo, tarRno) - i), 1)
                zyuniTansyo( _
                    rankUmaNo(i), tarTimeNo) = i
                umaRitu(rankUmaNo(i)) = -100
            Else
                rankUmaNo(i) = 0
            End If
        Next i

        '---------------------
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            ' Same ranking for rituHukusyo. For horses 1 to tousuu, every cell of umaRitu and
            ' sortedRitu is rewritten first, so the -100 marks left by the previous pass do not
            ' carry over.
            If rituHukusyo(i, tarTimeNo) > 0 Then
                umaRitu(i) = rituHukusyo(i, tarTimeNo)
            Else
                umaRitu(i) = -100
            End If
        Next i

        tousuu = R_tousuu(tarZyoNo, tarRno)
        For i = 1 To tousuu
            If umaRitu(i) > 0 Then
                sortedRitu(i - 1) = umaRitu(i)
            Else
                sortedRitu(i - 1) = -100
            End If
        Next i

        Array.Sort(sortedRitu)

        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If sortedRitu(R_tousuu(tarZyoNo, tarRno) - i) > -100 Then
                rankUmaNo(i) = Array.IndexOf(umaRitu, sortedRitu(R_tousuu(tarZyoNo, tarRno) - i), 1)
                zyuniHukusyo( _
                    rankUmaNo(i), tarTimeNo) = i
                umaRitu(rankUmaNo(i)) = -100
            Else
                rankUmaNo(i) = 0
            End If
        Next i

        '---------------------
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            ' Same pattern for rituWide into zyuniWide: a horse takes part only with a positive
            ' ratio.
            If rituWide(i, tarTimeNo) > 0 Then
                umaRitu(i) = rituWide(i, tarTimeNo)
            Else
                umaRitu(i) = -100
            End If
        Next i

        tousuu = R_tousuu(tarZyoNo, tarRno)
        For i = 1 To tousuu
            If umaRitu(i) > 0 Then
                sortedRitu(i - 1) = umaRitu(i)
            Else
                sortedRitu(i - 1) = -100
            End If
        Next i

        Array.Sort(sortedRitu)

        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If sortedRitu(R_tousuu(tarZyoNo, tarRno) - i) > -100 Then
                rankUmaNo(i) = Array.IndexOf(umaRitu, sortedRitu(R_tousuu(tarZyoNo, tarRno) - i), 1)
                zyuniWide( _
                    rankUmaNo(i), tarTimeNo) = i
                umaRitu(rankUmaNo(i)) = -100
            Else
                rankUmaNo(i) = 0
            End If
        Next i

        '---------------------
        '複数率
        '---------------------

        tousuu = R_tousuu(tarZyoNo, tarRno)
        For i = 1 To tousuu
            ' Presence for these bet types is decided by win odds, not by the ratio. A horse with
            ' win odds takes part even if its ratio for this type is 0, and horses tied at 0 rank
            ' in horse-number order.
            If oddsTansyo(i, 0) > 0 Then
                sortedRitu(i - 1) = rituUmaHuku(i, tarTimeNo)
                umaRitu(i) = rituUmaHuku(i, tarTimeNo)
            Else
                sortedRitu(i - 1) = -100
                umaRitu(i) = -100
            End If
        Next i

        Array.Sort(sortedRitu)

        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If sortedRitu(R_tousuu(tarZyoNo, tarRno) - i) > -100 Then
                rankUmaNo(i) = Array.IndexOf(umaRitu, sortedRitu(R_tousuu(tarZyoNo, tarRno) - i), 1)
                zyuniUmaHuku( _
                    rankUmaNo(i), tarTimeNo) = i
                umaRitu(rankUmaNo(i)) = -100
            Else
                rankUmaNo(i) = 0
            End If
        Next i

        tousuu = R_tousuu(tarZyoNo, tarRno)
        For i = 1 To tousuu
            If oddsTansyo(i, 0) > 0 Then
                sortedRitu(i - 1) = rituUmaTan(i, tarTimeNo)
                umaRitu(i) = rituUmaTan(i, tarTimeNo)
            Else
                sortedRitu(i - 1) = -100
                umaRitu(i) = -100
            End If
        Next i

        Array.Sort(sortedRitu)

        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If sortedRitu(R_tousuu(tarZyoNo, tarRno) - i) > -100 Then
                rankUmaNo(i) = Array.IndexOf(umaRitu, sortedRitu(R_tousuu(tarZyoNo, tarRno) - i), 1)
                zyuniUmaTan( _
                    rankUmaNo(i), tarTimeNo) = i
                umaRitu(rankUmaNo(i)) = -100
            Else
                rankUmaNo(i) = 0
            End If
        Next i


        tousuu = R_tousuu(tarZyoNo, tarRno)
        For i = 1 To tousuu
            If oddsTansyo(i, 0) > 0 Then
                sortedRitu(i - 1) = rituSanrenHuku(i, tarTimeNo)
                umaRitu(i) = rituSanrenHuku(i, tarTimeNo)
            Else
                sortedRitu(i - 1) = -100
                umaRitu(i) = -100
            End If
        Next i

        Array.Sort(sortedRitu)

        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If sortedRitu(R_tousuu(tarZyoNo, tarRno) - i) > -100 Then
                rankUmaNo(i) = Array.IndexOf(umaRitu, sortedRitu(R_tousuu(tarZyoNo, tarRno) - i), 1)
                zyuniSanrenHuku( _
                    rankUmaNo(i), tarTimeNo) = i
                umaRitu(rankUmaNo(i)) = -100
            Else
                rankUmaNo(i) = 0
            End If
        Next i


        tousuu = R_tousuu(tarZyoNo, tarRno)
        For i = 1 To tousuu
            If oddsTansyo(i, 0) > 0 Then
                sortedRitu(i - 1) = rituSanrenTan(i, tarTimeNo)
                umaRitu(i) = rituSanrenTan(i, tarTimeNo)
            Else
                sortedRitu(i - 1) = -100
                umaRitu(i) = -100
            End If
        Next i

        Array.Sort(sortedRitu)

        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If sortedRitu(R_tousuu(tarZyoNo, tarRno) - i) > -100 Then
                rankUmaNo(i) = Array.IndexOf(umaRitu, sortedRitu(R_tousuu(tarZyoNo, tarRno) - i), 1)
                zyuniSanrenTan( _
                    rankUmaNo(i), tarTimeNo) = i
                umaRitu(rankUmaNo(i)) = -100
            Else
                rankUmaNo(i) = 0
            End If
        Next i

        '---------------------


        Exit Sub
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-pCalZyuni")
    End Sub
    '--------------------------------------------------------------------------
    Private Sub pCalHensaChi(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)
        ' Turns each of the seven ratio series at tarTimeNo into standard scores, with mean 50 and
        ' 10 points per standard deviation. Only horses whose ratio is not 0 are counted; the
        ' others get score 0.
        If booKanri = False Then On Error GoTo Err_Sub

        Dim sikibetu As Integer
        Dim tarNo As Integer
        Dim umaHensa() As Single
        Dim umaCount As Integer
        Dim meanOrSd As Single
        Dim diffMean() As Single
        Dim diffSq() As Single
        Dim umaRitu() As Single

        '------------------
        ReDim umaRitu(R_tousuu(tarZyoNo, tarRno))
        ReDim umaHensa(R_tousuu(tarZyoNo, tarRno))
        '---------------------
        For i = 0 To 18
            For j = 0 To 1000
                ' All seven score arrays are cleared for every slot from 0 to 1000, so after this
                ' call only tarTimeNo holds scores in memory.
                hensaTansyo(i, j) = 0
                hensaHukusyo(i, j) = 0
                hensaUmaHuku(i, j) = 0
                hensaUmaTan(i, j) = 0
                hensaSanrenTan(i, j) = 0
                hensaSanrenHuku(i, j) = 0
                hensaWide(i, j) = 0
            Next j
        Next i

        ' sikibetu picks the series: 1 Tansyo, 2 UmaHuku, 3 UmaTan, 4 SanrenHuku, 5 SanrenTan, 6
        ' Hukusyo, 7 Wide. The same number chooses the target array below.
        For sikibetu = 1 To 7
            Select Case sikibetu
                Case 1
                    For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                        umaRitu(tarNo) = rituTansyo(tarNo, tarTimeNo)
                    Next tarNo
                Case 2
                    For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                        umaRitu(tarNo) = rituUmaHuku(tarNo, tarTimeNo)
                    Next tarNo
                Case 3
                    For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                        umaRitu(tarNo) = rituUmaTan(tarNo, tarTimeNo)
                    Next tarNo
                Case 4
                    For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                        umaRitu(tarNo) = rituSanrenHuku(tarNo, tarTimeNo)
                    Next tarNo
                Case 5
                    For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                        umaRitu(tarNo) = rituSanrenTan(tarNo, tarTimeNo)
                    Next tarNo
                Case 6
                    For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                        umaRitu(tarNo) = rituHukusyo(tarNo, tarTimeNo)
                    Next tarNo
                Case 7
                    For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                        umaRitu(tarNo) = rituWide(tarNo, tarTimeNo)
                    Next tarNo
            End Select

            umaCount = 0
            meanOrSd = 0

            ' meanOrSd first holds the sum, then the mean, then the standard deviation. Each loop
            ' uses the same nonzero test, so the mean and the deviation cover the same horses.
            For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                If umaRitu(tarNo) <> 0 Then
                    umaCount = umaCount + 1
                    meanOrSd = meanOrSd + umaRitu(tarNo)
                End If
            Next tarNo
            ' If no horse has a nonzero ratio for this bet type, it gets no scores and the loop
            ' goes on to the next bet type.
            If umaCount = 0 Then Continue For

            meanOrSd = CSng(meanOrSd / umaCount)

            ReDim diffMean(R_tousuu(tarZyoNo, tarRno))
            For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                If umaRitu(tarNo) <> 0 Then
                    diffMean(tarNo) = _
                        umaRitu(tarNo) - meanOrSd
                End If
            Next

            ReDim diffSq(R_tousuu(tarZyoNo, tarRno))
            For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                If umaRitu(tarNo) <> 0 Then
                    diffSq(tarNo) = _
                        Math.Pow(diffMean(tarNo), 2)
                End If
            Next

            umaCount = 0
            meanOrSd = 0
            For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                If umaRitu(tarNo) <> 0 Then
                    umaCount = umaCount + 1
                    meanOrSd = meanOrSd + diffSq(tarNo)
                End If
            Next tarNo
            ' Dividing by the count, not by the count minus 1, gives the population standard
            ' deviation.
            meanOrSd = CSng(meanOrSd / umaCount)
            meanOrSd = CSng(Math.Sqrt(meanOrSd))

            For tarNo = 1 To R_tousuu(tarZyoNo, tarRno)
                '偏差値=(X-平均) * 10 / 標準偏差 + 50
                If umaRitu(tarNo) <> 0 Then
                    ' Example: ratios 0.5, 0.25 and 0.25 give mean 0.3333, squared deviations
                    ' 0.0278, 0.0069 and 0.0069, variance 0.0139 and deviation 0.1179. The first
                    ' horse scores 0.1667 × 10 / 0.1179 + 50 ≈ 64.1, and the other two score
                    ' -0.0833 × 10 / 0.1179 + 50 ≈ 42.9 each.
                    umaHensa(tarNo) = _
                        CSng(diffMean(tarNo) * 10 / meanOrSd + 50)
                Else
                    umaHensa(tarNo) = 0
                End If

                Select Case sikibetu
                    Case 1
                        hensaTansyo( _
                            tarNo, tarTimeNo) = umaHensa(tarNo)
                    Case 2
                        hensaUmaHuku(tarNo, tarTimeNo) = umaHensa(tarNo)
                    Case 3
                        hensaUmaTan(tarNo, tarTimeNo) = umaHensa(tarNo)
                    Case 4
                        hensaSanrenHuku(tarNo, tarTimeNo) = umaHensa(tarNo)
                    Case 5
                        hensaSanrenTan(tarNo, tarTimeNo) = umaHensa(tarNo)
                    Case 6
                        hensaHukusyo(tarNo, tarTimeNo) = umaHensa(tarNo)
                    Case 7
                        hensaWide(tarNo, tarTimeNo) = umaHensa(tarNo)
                End Select

            Next tarNo

        Next sikibetu

        Exit Sub
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-pCalHensaChi")

    End Sub
    '--------------------------------------------------------------------------
    Private Sub pCalRitu02(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)
        ' Turns the odds just read into per-horse ratios at tarTimeNo. Each combination's share is
        ' its inverse odds divided by the sum of inverse odds for that bet type, and each horse
        ' collects the shares of the combinations it is in. Results are added onto the ratio
        ' cells, which pIniPara set to 0 for this slot.
        If booKanri = False Then On Error GoTo Err_Sub

        '-----
        Dim sumInvOdds As Single
        '-----
        sumInvOdds = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If oddsTansyo(i, 0) > 0 Then
                ' The factor 1000000 is in every term and in the sum, so it cancels in the share.
                ' Example: win odds 2.0, 4.0 and 4.0 give terms 500000, 250000 and 250000, a sum
                ' of 1000000, and shares 0.5, 0.25 and 0.25. Horses without odds add nothing, and
                ' with no odds at all the zero sum is never divided by.
                sumInvOdds = CSng(sumInvOdds + 1000000 / oddsTansyo(i, 0))
            End If
        Next i

        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If oddsTansyo(i, 0) > 0 Then
                rituTansyo(i, tarTimeNo) = _
                CSng(rituTansyo(i, tarTimeNo) + 1000000 / oddsTansyo(i, 0) / sumInvOdds)
            End If
        Next i
        '-----
        sumInvOdds = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            ' Only the second oddsHukusyo value, at index 2, is used for the Hukusyo share.
            If oddsHukusyo(i, 2) > 0 Then
                sumInvOdds = CSng(sumInvOdds + 1000000 / oddsHukusyo(i, 2))
            End If
        Next i

        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If oddsHukusyo(i, 2) > 0 Then
                rituHukusyo(i, tarTimeNo) = _
                CSng(rituHukusyo(i, tarTimeNo) + 1000000 / oddsHukusyo(i, 2) / sumInvOdds)
            End If
        Next i

        '-----
        sumInvOdds = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                If oddsUmaHuku(i, j) > 0 Then
                    sumInvOdds = CSng(sumInvOdds + 1000000 / oddsUmaHuku(i, j))
                End If
            Next j
        Next i
        ' For each pair (j, k) with odds, horse i gets half the pair's share when it is j or k.
        ' Each pair splits its share evenly between its two horses, so the ratios over all horses
        ' still add up to 1. A pair with share 0.1, for example, adds 0.05 to each of its horses.
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    If oddsUmaHuku(j, k) > 0 Then
                        If i = j Or i = k Then
                            If oddsUmaHuku(j, k) > 0 Then
                                rituUmaHuku(i, tarTimeNo) = CSng(rituUmaHuku(i, tarTimeNo) + _
                                1000000 / oddsUmaHuku(j, k) / sumInvOdds / 2)
                            End If
                        End If

                    End If
                Next k
            Next j
        Next i

        '-------
        '-----
        sumInvOdds = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                If oddsWide(i, j, 2) > 0 Then
                    sumInvOdds = CSng(sumInvOdds + 1000000 / oddsWide(i, j, 2))
                End If
            Next j
        Next i
        ' Wide shares use index 2 only and are split between the pair's two horses in the same
        ' way.
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    If oddsWide(j, k, 2) > 0 Then
                        If i = j Or i = k Then
                            If oddsWide(j, k, 2) > 0 Then
                                rituWide(i, tarTimeNo) = CSng( _
                                rituWide(i, tarTimeNo) + 1000000 / oddsWide(j, k, 2) / sumInvOdds / 2)
                            End If
                        End If

                    End If
                Next k
            Next j
        Next i

        '-------
        sumInvOdds = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                If oddsUmaTan(i, j) > 0 Then
                    sumInvOdds = CSng(sumInvOdds + 1000000 / oddsUmaTan(i, j))
                End If
            Next j
        Next i
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    If oddsUmaTan(j, k) > 0 Then
                        ' For UmaTan only the first horse j of the pair collects the share, in
                        ' full. The ratio is therefore the share of all combinations that start
                        ' with horse i.
                        If i = j Then
                            If oddsUmaTan(j, k) > 0 Then
                                rituUmaTan(i, tarTimeNo) = CSng(rituUmaTan(i, tarTimeNo) + _
                                1000000 / oddsUmaTan(j, k) / sumInvOdds)
                            End If
                        End If

                    End If
                Next k
            Next j
        Next i
        '-------
        sumInvOdds = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    If oddsSanrenHuku(i, j, k) > 0 Then
                        sumInvOdds = CSng(sumInvOdds + 1000000 / oddsSanrenHuku(i, j, k))
                    End If
                Next k
            Next j
        Next i
        ' Each triple's share is split in thirds among its three horses, so the ratios over all
        ' horses add up to 1.
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    For l = 1 To R_tousuu(tarZyoNo, tarRno)
                        If oddsSanrenHuku(j, k, l) > 0 Then
                            If i = j Or i = k Or i = l Then
                                If oddsSanrenHuku(j, k, l) > 0 Then
                                    rituSanrenHuku(i, tarTimeNo) = rituSanrenHuku(i, tarTimeNo) + _
                                    1000000 / oddsSanrenHuku(j, k, l) / sumInvOdds / 3
                                End If
                            End If

                        End If
                    Next l
                Next k
            Next j
        Next i
        '-------
        sumInvOdds = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    If oddsSanrenTan(i, j, k) > 0 Then
                        ' Here the factor 1000000000 is in every term and in the sum, so it still
                        ' cancels.
                        sumInvOdds = CSng(sumInvOdds + 1000000000 / oddsSanrenTan(i, j, k))
                    End If
                Next k
            Next j
        Next i
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    For l = 1 To R_tousuu(tarZyoNo, tarRno)
                        ' Only the first horse of each SanrenTan triple collects that triple's
                        ' share, in full.
                        If i = j Then
                            If oddsSanrenTan(j, k, l) > 0 Then
                                rituSanrenTan(i, tarTimeNo) = rituSanrenTan(i, tarTimeNo) + _
                                1000000000 / oddsSanrenTan(j, k, l) / sumInvOdds
                            End If
                        End If

                    Next l
                Next k
            Next j
        Next i

        Exit Sub
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-pCalRitu02")

    End Sub
    '--------------------------------------------------------------------------
    Private Sub pCalRitu(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)

        ' A second ratio model, kept beside pCalRitu02. It clears six ratio arrays for every slot,
        ' converts each odds value with fixed constants, and corrects each bet type's total toward
        ' 1. It writes no Wide ratio.
        Dim sumRitu As Single

        For i = 0 To 18
            For j = 0 To 1000
                rituTansyo(i, j) = 0
                rituHukusyo(i, j) = 0
                rituUmaHuku(i, j) = 0
                rituUmaTan(i, j) = 0
                rituSanrenTan(i, j) = 0
                rituSanrenHuku(i, j) = 0
            Next j
        Next i

        '-----単勝
        sumRitu = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If oddsTansyo(i, 0) > 0 Then
                ' Each horse with win odds gets 0.788 / (odds - 0.1); the sum over horses feeds
                ' the correction below.
                rituTansyo(i, tarTimeNo) = CSng(0.788 / (oddsTansyo(i, 0) - 0.1))
                sumRitu = sumRitu + rituTansyo(i, tarTimeNo)
            End If
        Next i
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            ' x - (sum - 1) × x equals x × (2 - sum), a linear correction toward a total of 1, not
            ' an exact division. With sum 1.2, each ratio is multiplied by 0.8 and the new total
            ' is 0.96.
            rituTansyo(i, tarTimeNo) = CSng(rituTansyo(i, tarTimeNo) - _
            ((sumRitu - 1) * rituTansyo(i, tarTimeNo)))
        Next i
        '-----複勝
        sumRitu = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            If oddsHukusyo(i, 2) > 0 Then
                ' Hukusyo uses index 2 of oddsHukusyo with its own constants, and the result is
                ' divided by 3.
                rituHukusyo(i, tarTimeNo) = CSng(0.788 / 3 / (oddsHukusyo(i, 2) - 0.592))
                sumRitu = sumRitu + rituHukusyo(i, tarTimeNo)
            End If
        Next i
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            rituHukusyo(i, tarTimeNo) = CSng(rituHukusyo(i, tarTimeNo) - _
            ((sumRitu - 1) * rituHukusyo(i, tarTimeNo)))
        Next i
        '-----馬複
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    ' Pairs and triples use 0.738 / (odds - 0.1), split among the combination's
                    ' horses as in pCalRitu02, and the same correction follows.
                    If oddsUmaHuku(j, k) > 0 Then
                        If i = j Or i = k Then
                            If oddsUmaHuku(j, k) > 0 Then
                                rituUmaHuku(i, tarTimeNo) = CSng(rituUmaHuku(i, tarTimeNo) + _
                                0.738 / (oddsUmaHuku(j, k) - 0.1) / 2)

                            End If
                        End If

                    End If
                Next k
            Next j
        Next i


        '-------
        sumRitu = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            sumRitu = sumRitu + rituUmaHuku(i, tarTimeNo)
        Next i
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            rituUmaHuku(i, tarTimeNo) = CSng(rituUmaHuku(i, tarTimeNo) - _
            ((sumRitu - 1) * rituUmaHuku(i, tarTimeNo)))
        Next i
        '------
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    If oddsUmaTan(j, k) > 0 Then
                        If i = j Then
                            If oddsUmaTan(j, k) > 0 Then
                                rituUmaTan(i, tarTimeNo) = CSng(rituUmaTan(i, tarTimeNo) + _
                                0.738 / (oddsUmaTan(j, k) - 0.1))
                            End If
                        End If

                    End If
                Next k
            Next j
        Next i

        '-------
        sumRitu = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            sumRitu = sumRitu + rituUmaTan(i, tarTimeNo)
        Next i
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            rituUmaTan(i, tarTimeNo) = CSng(rituUmaTan(i, tarTimeNo) - _
            ((sumRitu - 1) * rituUmaTan(i, tarTimeNo)))
        Next i
        '-------
        '-------
        '-------
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    For l = 1 To R_tousuu(tarZyoNo, tarRno)
                        If oddsSanrenHuku(j, k, l) > 0 Then
                            If i = j Or i = k Or i = l Then
                                If oddsSanrenHuku(j, k, l) > 0 Then
                                    rituSanrenHuku(i, tarTimeNo) = CSng( _
                                    rituSanrenHuku(i, tarTimeNo) + 0.738 / _
                                    (oddsSanrenHuku(j, k, l) - 0.1) / 3)

                                End If
                            End If

                        End If
                    Next l
                Next k
            Next j
        Next i
        '-------
        sumRitu = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            sumRitu = sumRitu + rituSanrenHuku(i, tarTimeNo)
        Next i
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            rituSanrenHuku(i, tarTimeNo) = CSng(rituSanrenHuku(i, tarTimeNo) - _
            ((sumRitu - 1) * rituSanrenHuku(i, tarTimeNo)))
        Next i
        '-------
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            For j = 1 To R_tousuu(tarZyoNo, tarRno)
                For k = 1 To R_tousuu(tarZyoNo, tarRno)
                    For l = 1 To R_tousuu(tarZyoNo, tarRno)
                        If oddsSanrenTan(j, k, l) > 0 Then
                            If i = j Then
                                If oddsSanrenTan(j, k, l) > 0 Then
                                    rituSanrenTan(i, tarTimeNo) = CSng( _
                                    rituSanrenTan(i, tarTimeNo) + 0.738 / _
                                    (oddsSanrenTan(j, k, l) - 0.1))

                                End If
                            End If

                        End If
                    Next l
                Next k
            Next j
        Next i
        '-------
        sumRitu = 0
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            sumRitu = sumRitu + rituSanrenTan(i, tarTimeNo)
        Next i
        For i = 1 To R_tousuu(tarZyoNo, tarRno)
            rituSanrenTan(i, tarTimeNo) = CSng(rituSanrenTan(i, tarTimeNo) - _
            ((sumRitu - 1) * rituSanrenTan(i, tarTimeNo)))
        Next i

    End Sub
    '--------------------------------------------------------------------------
    Private Sub pOddsWide(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)
        '---------------------
        If booKanri = False Then On Error GoTo Err_Sub
        '---------------------
        Dim Syori_pos01 As Integer
        Dim Syori_pos02 As Integer
        Dim Syori_pos03 As Integer

        Dim Syoris1 As String
        ' The request query carries R_date as year, month and day joined by %2f (an encoded
        ' slash), the race number as two digits, and the venue code from F_Convert_zyocode. Every
        ' page reader below builds it the same way, changing only the page name.
        Syoris1 = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/OddsWide?k_raceDate="
        Syoris1 = Syoris1 & Format(R_date, "yyyy") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "MM") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "dd")
        Syoris1 = Syoris1 & "&k_raceNo=" & Format(tarRno, "00")
        Syoris1 = Syoris1 & "&k_babaCode=" & F_Convert_zyocode(R_zyo(tarZyoNo))

        ' On success the page text is read from strHtml. On failure booHantei is set False and
        ' nothing is written, so this bet type keeps the zeros from pIniPara.
        If GetHttpSSL(Syoris1) = False Then
            booHantei = False
            Exit Sub
        End If
        ' Tabs, line breaks, and both ASCII and full-width spaces are removed. Cell text then
        ' parses as a number without trimming, and tag searches run on one unbroken string. A tag
        ' such as <td class=...> becomes <tdclass=...>, which the "<td" search still finds.
        strHtml = Replace(strHtml, vbTab, "")
        strHtml = Replace(strHtml, vbLf, "")
        strHtml = Replace(strHtml, vbCr, "")
        strHtml = Replace(strHtml, vbCrLf, "")
        strHtml = Replace(strHtml, " ", "")
        strHtml = Replace(strHtml, "　", "")

        '--------------------
        Syori_pos01 = 0
        Syori_pos02 = 0
        Syori_pos03 = 0
        '--------------------
        If InStr((Syori_pos02 + 1), strHtml, "ご指定のオッズの情報がありません") > 0 Then
            booHantei = False
            Exit Sub
        End If
        '---------------------
        Syori_pos01 = InStr((Syori_pos02 + 1), strHtml, "<table") 'open
        '---------------------
        For tableNo = 0 To 5800
            ' Syori_pos01 starts at the first <table, and the search starts one past it, so the
            ' first table on the page is not read. Each later pass finds the next table after the
            ' last row read.
            Syori_pos02 = InStr((Syori_pos01 + 1), strHtml, "<table")

            ' Leaving here returns normally; the bound of 5800 only caps the number of tables.
            If Syori_pos02 = 0 Or Syori_pos01 > Syori_pos02 Then Exit Sub

            ' This first <tr is passed over, so reading starts at the table's second row.
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
            ' Up to 25 rows are read per pass, and the loop leaves early when no <tr remains.
            For rowNo = 1 To 25
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
                If Syori_pos02 = 0 Then Exit For
                '-------------
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")
                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")
                ' The first cell holds the pair as text with a dash. Its text is taken between the
                ' ">" that closes the <td tag and the next </td.
                Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))

                Dim Syoris2, Syoris3 As Integer
                ' Example: in "3-12" the dash is at position 2, so Syoris3 = 3 and Syoris4 = 12,
                ' taken from the up to two characters after the dash.
                Syoris2 = InStr(Syoris1, "-")
                Syoris3 = CInt(Mid(Syoris1, 1, (Syoris2 - 1)))
                Dim Syoris4 As Integer
                Syoris4 = CInt(Mid(Syoris1, (Syoris2 + 1), 2))
                '-------------
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")
                ' The odds cell holds two values separated by a break tag; the text up to "</br"
                ' goes to index 1.
                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</br")

                Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))
                ' Cells starting with "&n", an HTML entity such as &nbsp;, hold no odds and leave
                ' the value at 0.
                If Mid(Syoris1, 1, 2) <> "&n" Then
                    oddsWide(Syoris3, Syoris4, 1) = CSng(Syoris1)
                End If
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "</br")

                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")
                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")
                ' After the ">" of the break tag, one more character is skipped (start at +2,
                ' length -2), and the text up to </td goes to index 2.
                Syoris1 = Mid(strHtml, (Syori_pos02 + 2), ((Syori_pos03 - Syori_pos02) - 2))
                If Mid(Syoris1, 1, 2) <> "&n" Then
                    oddsWide(Syoris3, Syoris4, 2) = CSng(Syoris1)
                End If

                ' Syori_pos01 moves to the end of this row, so the next table search starts after
                ' it.
                Syori_pos01 = InStr((Syori_pos03 + 1), strHtml, "</tr")
            Next rowNo
        Next tableNo


        Exit Sub
' A parse error, such as CInt on a cell without the expected dash pattern, jumps here. The message
' is shown, booHantei is left as it was, and control returns to subOddsRead, which goes on with
' its next step.
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-pOddsWide")

    End Sub
    '--------------------------------------------------------------------------
    Private Sub pOddsSanrenTan(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)
        '---------------------
        If booKanri = False Then On Error GoTo Err_Sub
        '---------------------
        Dim Syori_pos01 As Integer
        Dim Syori_pos02 As Integer
        Dim Syori_pos03 As Integer

        Dim Syoris1 As String
        ' Same request and table walk as pOddsWide. Here the first column holds a triple and the
        ' second a single odds cell.
        Syoris1 = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/Odds3LenTan?k_raceDate="
        Syoris1 = Syoris1 & Format(R_date, "yyyy") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "MM") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "dd")
        Syoris1 = Syoris1 & "&k_raceNo=" & Format(tarRno, "00")
        Syoris1 = Syoris1 & "&k_babaCode=" & F_Convert_zyocode(R_zyo(tarZyoNo))

        If GetHttpSSL(Syoris1) = False Then
            booHantei = False
            Exit Sub
        End If
        strHtml = Replace(strHtml, vbTab, "")
        strHtml = Replace(strHtml, vbLf, "")
        strHtml = Replace(strHtml, vbCr, "")
        strHtml = Replace(strHtml, vbCrLf, "")
        strHtml = Replace(strHtml, " ", "")
        strHtml = Replace(strHtml, "　", "")

        '--------------------
        Syori_pos01 = 0
        Syori_pos02 = 0
        Syori_pos03 = 0
        '--------------------
        If InStr((Syori_pos02 + 1), strHtml, "ご指定のオッズの情報がありません") > 0 Then
            booHantei = False

            Exit Sub
        End If
        '-----------
        Syori_pos01 = InStr((Syori_pos02 + 1), strHtml, "<table") 'open
        '-----------
        For tableNo = 0 To 5800
            Syori_pos02 = InStr((Syori_pos01 + 1), strHtml, "<table")
            If Syori_pos02 = 0 Or Syori_pos01 > Syori_pos02 Then Exit Sub
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
            For rowNo = 1 To 25
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
                If Syori_pos02 = 0 Then Exit For

                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")

                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")

                Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))
                '------------
                Dim Syoris2, Syoris3 As Integer
                Syoris2 = InStr(Syoris1, "-")

                ' Example: in "3-12-7" the first dash gives Syoris3 = 3. The rest, "12-7", is
                ' split at its own dash into Syoris4 = 12 and Syoris5 = 7.
                Syoris3 = CInt(Mid(Syoris1, 1, (Syoris2 - 1)))
                '------------
                Syoris1 = Mid(Syoris1, (Syoris2 + 1), 10)
                '------------
                Dim Syoris4, Syoris5 As Integer
                Syoris2 = InStr(Syoris1, "-")
                Syoris4 = CInt(Mid(Syoris1, 1, (Syoris2 - 1)))
                Syoris5 = CInt(Mid(Syoris1, (Syoris2 + 1), 2))

                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")

                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")

                Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))

                ' Only numeric text is stored. Anything else leaves the cell at 0, which
                ' pCalRitu02 and pWriteDB treat as no odds.
                If IsNumeric(Syoris1) = True Then
                    oddsSanrenTan(Syoris3, Syoris4, Syoris5) = CSng(Syoris1)
                End If

                Syori_pos01 = InStr((Syori_pos03 + 1), strHtml, "</tr")
            Next rowNo
        Next tableNo


        Exit Sub
Err_Sub:
        On Error GoTo 0
        MsgBox("Error- pOddsSanrenTan")

    End Sub
    '--------------------------------------------------------------------------
    Private Sub pOddsSanrenHuku(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)
        '---------------------
        If booKanri = False Then On Error GoTo Err_Sub
        '---------------------
        Dim Syori_pos01 As Integer
        Dim Syori_pos02 As Integer
        Dim Syori_pos03 As Integer

        Dim Syoris1 As String
        ' Same layout as pOddsSanrenTan; the triple indexes oddsSanrenHuku in the order it appears
        ' in the cell.
        Syoris1 = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/Odds3LenFuku?k_raceDate="
        Syoris1 = Syoris1 & Format(R_date, "yyyy") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "MM") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "dd")
        Syoris1 = Syoris1 & "&k_raceNo=" & Format(tarRno, "00")
        Syoris1 = Syoris1 & "&k_babaCode=" & F_Convert_zyocode(R_zyo(tarZyoNo))

        If GetHttpSSL(Syoris1) = False Then
            booHantei = False
            Exit Sub
        End If
        strHtml = Replace(strHtml, vbTab, "")
        strHtml = Replace(strHtml, vbLf, "")
        strHtml = Replace(strHtml, vbCr, "")
        strHtml = Replace(strHtml, vbCrLf, "")
        strHtml = Replace(strHtml, " ", "")
        strHtml = Replace(strHtml, "　", "")

        '--------------------
        Syori_pos01 = 0
        Syori_pos02 = 0
        Syori_pos03 = 0
        '--------------------
        If InStr((Syori_pos02 + 1), strHtml, "ご指定のオッズの情報がありません") > 0 Then
            booHantei = False

            Exit Sub
        End If
        '-----------
        Syori_pos01 = InStr((Syori_pos02 + 1), strHtml, "<table") 'open
        '-----------
        For tableNo = 0 To 5800
            Syori_pos02 = InStr((Syori_pos01 + 1), strHtml, "<table")
            If Syori_pos02 = 0 Or Syori_pos01 > Syori_pos02 Then Exit Sub

            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
            For rowNo = 1 To 25
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
                If Syori_pos02 = 0 Then Exit For

                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")

                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")

                Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))
                '------------
                Dim Syoris2, Syoris3 As Integer
                Syoris2 = InStr(Syoris1, "-")
                Syoris3 = CInt(Mid(Syoris1, 1, (Syoris2 - 1)))
                '------------
                Syoris1 = Mid(Syoris1, (Syoris2 + 1), 10)
                '------------
                Dim Syoris4, Syoris5 As Integer
                Syoris2 = InStr(Syoris1, "-")
                Syoris4 = CInt(Mid(Syoris1, 1, (Syoris2 - 1)))
                Syoris5 = CInt(Mid(Syoris1, (Syoris2 + 1), 2))
                '------------

                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")

                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")

                Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))

                If IsNumeric(Syoris1) = True Then
                    oddsSanrenHuku(Syoris3, Syoris4, Syoris5) = CSng(Syoris1)
                End If

                Syori_pos01 = InStr((Syori_pos03 + 1), strHtml, "</tr")
            Next rowNo
        Next tableNo


        Exit Sub
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-pOddsSanrenHuku")

    End Sub
    '--------------------------------------------------------------------------
    Private Sub pOddsUmaTan(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)
        '---------------------
        If booKanri = False Then On Error GoTo Err_Sub
        '---------------------
        Dim Syori_pos01 As Integer
        Dim Syori_pos02 As Integer
        Dim Syori_pos03 As Integer

        Dim Syoris1 As String
        ' Same table walk as pOddsUmaHuku. The pair's first number is the first index of
        ' oddsUmaTan, which pCalRitu02 treats as the horse that collects the share.
        Syoris1 = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/OddsUmLenTan?k_raceDate="
        Syoris1 = Syoris1 & Format(R_date, "yyyy") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "MM") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "dd")
        Syoris1 = Syoris1 & "&k_raceNo=" & Format(tarRno, "00")
        Syoris1 = Syoris1 & "&k_babaCode=" & F_Convert_zyocode(R_zyo(tarZyoNo))

        If GetHttpSSL(Syoris1) = False Then
            booHantei = False
            Exit Sub
        End If
        strHtml = Replace(strHtml, vbTab, "")
        strHtml = Replace(strHtml, vbLf, "")
        strHtml = Replace(strHtml, vbCr, "")
        strHtml = Replace(strHtml, vbCrLf, "")
        strHtml = Replace(strHtml, " ", "")
        strHtml = Replace(strHtml, "　", "")
        '--------------------
        Syori_pos01 = 0
        Syori_pos02 = 0
        Syori_pos03 = 0
        '--------------------
        If InStr((Syori_pos02 + 1), strHtml, "ご指定のオッズの情報がありません") > 0 Then
            booHantei = False
            '----------
            Exit Sub
        End If
        '-----------
        Syori_pos01 = InStr((Syori_pos02 + 1), strHtml, "<table") 'open
        '-----------
        For tableNo = 0 To 5800
            Syori_pos02 = InStr((Syori_pos01 + 1), strHtml, "<table")
            If Syori_pos02 = 0 Or Syori_pos01 > Syori_pos02 Then Exit Sub

            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
            For rowNo = 1 To 25
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
                If Syori_pos02 = 0 Then Exit For
                '-------------
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")

                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")

                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")
                Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))

                Dim Syoris2, Syoris3 As Integer
                Syoris2 = InStr(Syoris1, "-")
                Syoris3 = CInt(Mid(Syoris1, 1, (Syoris2 - 1)))
                '-------------
                Dim Syoris4 As Integer
                Syoris4 = CInt(Mid(Syoris1, (Syoris2 + 1), 2))
                '-------------
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")

                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")

                Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))

                If IsNumeric(Syoris1) = True Then
                    oddsUmaTan(Syoris3, Syoris4) = CSng(Syoris1)
                End If


                Syori_pos01 = InStr((Syori_pos03 + 1), strHtml, "</tr")
            Next rowNo
        Next tableNo

        Exit Sub
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-pOddsUmaTan")

    End Sub
    '--------------------------------------------------------------------------
    Private Sub pOddsUmaHuku(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)
        '---------------------
        If booKanri = False Then On Error GoTo Err_Sub
        '---------------------
        Dim Syori_pos01 As Integer
        Dim Syori_pos02 As Integer
        Dim Syori_pos03 As Integer

        Dim Syoris1 As String
        ' Pairs are read as in pOddsWide, but there is a single odds cell, checked with IsNumeric.
        Syoris1 = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/OddsUmLenFuku?k_raceDate="
        Syoris1 = Syoris1 & Format(R_date, "yyyy") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "MM") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "dd")
        Syoris1 = Syoris1 & "&k_raceNo=" & Format(tarRno, "00")
        Syoris1 = Syoris1 & "&k_babaCode=" & F_Convert_zyocode(R_zyo(tarZyoNo))

        If GetHttpSSL(Syoris1) = False Then
            booHantei = False
            Exit Sub
        End If
        strHtml = Replace(strHtml, vbTab, "")
        strHtml = Replace(strHtml, vbLf, "")
        strHtml = Replace(strHtml, vbCr, "")
        strHtml = Replace(strHtml, vbCrLf, "")
        strHtml = Replace(strHtml, " ", "")
        strHtml = Replace(strHtml, "　", "")
        '--------------------
        Syori_pos01 = 0
        Syori_pos02 = 0
        Syori_pos03 = 0
        '--------------------
        If InStr((Syori_pos02 + 1), strHtml, "ご指定のオッズの情報がありません") > 0 Then
            booHantei = False
            '----------
            Exit Sub
        End If
        '-----------
        Syori_pos01 = InStr((Syori_pos02 + 1), strHtml, "<table") 'open
        '-----------
        For tableNo = 0 To 5800
            Syori_pos02 = InStr((Syori_pos01 + 1), strHtml, "<table")
            If Syori_pos02 = 0 Or Syori_pos01 > Syori_pos02 Then Exit Sub
            '-----------
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
            For rowNo = 1 To 25
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
                If Syori_pos02 = 0 Then Exit For
                '-------------
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")

                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")

                Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))

                Dim Syoris2, Syoris3 As Integer
                Syoris2 = InStr(Syoris1, "-")
                Syoris3 = CInt(Mid(Syoris1, 1, (Syoris2 - 1)))
                '-------------
                Dim Syoris4 As Integer
                Syoris4 = CInt(Mid(Syoris1, (Syoris2 + 1), 2))
                '-------------
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
                Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")

                Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")

                Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))

                If IsNumeric(Syoris1) = True Then
                    oddsUmaHuku(Syoris3, Syoris4) = CSng(Syoris1)
                End If


                Syori_pos01 = InStr((Syori_pos03 + 1), strHtml, "</tr")
            Next rowNo
        Next tableNo

        Exit Sub
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-pOddsUmaHuku")

    End Sub
    '--------------------------------------------------------------------------
    Private Sub pOddsTansyo(ByVal tarZyoNo As Integer, ByVal tarRno As Integer, ByVal tarTimeNo As Integer)
        ' Reads one row per horse from the table body. The fourth cell gives column 0 of
        ' oddsTansyo, and the fifth and sixth give the two oddsHukusyo values. The horse number is
        ' the row's position, so row 1 fills horse 1, for up to 18 rows.
        If booKanri = False Then On Error GoTo Err_Sub


        Dim Syori_pos02 As Integer
        Dim Syori_pos03 As Integer
        Dim tarNo As Integer

        Dim Syoris1 As String
        Syoris1 = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/OddsTanFuku?k_raceDate="
        Syoris1 = Syoris1 & Format(R_date, "yyyy") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "MM") & "%2f"
        Syoris1 = Syoris1 & Format(R_date, "dd")
        Syoris1 = Syoris1 & "&k_raceNo=" & Format(tarRno, "00")
        Syoris1 = Syoris1 & "&k_babaCode=" & F_Convert_zyocode(R_zyo(tarZyoNo))

        If GetHttpSSL(Syoris1) = False Then
            booHantei = False
            Exit Sub
        End If
        strHtml = Replace(strHtml, vbTab, "")
        strHtml = Replace(strHtml, vbLf, "")
        strHtml = Replace(strHtml, vbCr, "")
        strHtml = Replace(strHtml, vbCrLf, "")
        strHtml = Replace(strHtml, " ", "")
        strHtml = Replace(strHtml, "　", "")
        '--------------------
        Syori_pos02 = 0
        Syori_pos03 = 0
        '-----------
        If InStr((Syori_pos02 + 1), strHtml, "ご指定のオッズの情報がありません") > 0 Then
            booHantei = False
            '----------
            Exit Sub
        End If

        ' Rows are counted from <tbody, so header rows before it are not read.
        Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tbody") 'open
        '-----------
        For tarNo = 1 To 18
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<tr")
            ' Leaving here ends the sub normally; horses after the last row keep 0.
            If Syori_pos02 = 0 Then Exit Sub
            '-------------
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")
            Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")
            Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))

            ' A cell starting with "&n" means no odds and leaves 0, which later steps read as a
            ' horse without odds.
            If Mid(Syoris1, 1, 2) <> "&n" Then
                oddsTansyo(tarNo, 0) = CSng(Syoris1)
            End If

            '-------------
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")
            Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")
            ' The length is one shorter than for the other cells, so the last character before
            ' </td is dropped from this value.
            Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 2))

            If Mid(Syoris1, 1, 2) <> "&n" Then
                oddsHukusyo(tarNo, 1) = CSng(Syoris1)
            End If

            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, "<td")
            Syori_pos02 = InStr((Syori_pos02 + 1), strHtml, ">")
            Syori_pos03 = InStr((Syori_pos02 + 1), strHtml, "</td")
            Syoris1 = Mid(strHtml, (Syori_pos02 + 1), ((Syori_pos03 - Syori_pos02) - 1))

            If Mid(Syoris1, 1, 2) <> "&n" Then
                oddsHukusyo(tarNo, 2) = CSng(Syoris1)
            End If

            ' Syori_pos02 moves to this row's </tr, so the next <tr search starts at the next row.
            Syori_pos02 = InStr((Syori_pos03 + 1), strHtml, "</tr")
        Next tarNo
        '-----------
        Exit Sub
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-pOddsTansyo")


    End Sub
    '--------------------------------------------------------------------------
    Private Sub pIniPara(ByVal tarTimeNo As Integer)
        ' Resets the shared odds arrays in full, since they hold only the latest page read. For
        ' the ratio, score and rank arrays it clears only the tarTimeNo column, so other slots
        ' keep their values.
        If booKanri = False Then On Error GoTo Err_Sub

        For i = 0 To 18
            ' Only column 0 of oddsTansyo is cleared; the per-slot copies that subNewOdds keeps in
            ' other columns are kept.
            oddsTansyo(i, 0) = 0
            For j = 0 To 2
                oddsHukusyo(i, j) = 0
            Next j
            For j = 0 To 18
                oddsUmaHuku(i, j) = 0
                oddsUmaTan(i, j) = 0

                For k = 0 To 2
                    oddsWide(i, j, k) = 0
                Next k

                For k = 0 To 18
                    oddsSanrenHuku(i, j, k) = 0
                    oddsSanrenTan(i, j, k) = 0
                Next k
            Next j
        Next i


        '------------------
        For i = 0 To 18
            rituTansyo(i, tarTimeNo) = 0
            rituHukusyo(i, tarTimeNo) = 0
            rituUmaHuku(i, tarTimeNo) = 0
            rituUmaTan(i, tarTimeNo) = 0
            rituSanrenHuku(i, tarTimeNo) = 0
            rituSanrenTan(i, tarTimeNo) = 0

            rituWide(i, tarTimeNo) = 0

            hensaTansyo(i, tarTimeNo) = 0
            hensaHukusyo(i, tarTimeNo) = 0
            hensaUmaHuku(i, tarTimeNo) = 0
            hensaUmaTan(i, tarTimeNo) = 0
            hensaSanrenHuku(i, tarTimeNo) = 0
            hensaSanrenTan(i, tarTimeNo) = 0
            hensaWide(i, tarTimeNo) = 0

            zyuniTansyo(i, tarTimeNo) = 0
            zyuniHukusyo(i, tarTimeNo) = 0
            zyuniUmaHuku(i, tarTimeNo) = 0
            zyuniUmaTan(i, tarTimeNo) = 0
            zyuniSanrenHuku(i, tarTimeNo) = 0
            zyuniSanrenTan(i, tarTimeNo) = 0
            zyuniWide(i, tarTimeNo) = 0
        Next i
        '------------------

        Exit Sub
Err_Sub:
        On Error GoTo 0
        MsgBox("Error-pIniPara")
    End Sub
    '--------------------------------------------------------------------------
End Module
