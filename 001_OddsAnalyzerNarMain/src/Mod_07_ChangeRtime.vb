''' <summary>
''' For each of the six track slots that has a non-empty code, fetches today's race list page and
''' scrapes the start time and runner count of each race (up to 12). These go into R_stime and
''' R_tousuu, and each start time is then inserted or updated in T_RaceTime. subChangeRtime sets the
''' status label before and after the loop. pChangeRtime reads strHtml after GetHttpSSL runs, and it
''' opens and closes DbConnection1 once for each track.
''' </summary>
Friend Module Mod_07_ChangeRtime
    Public Sub subChangeRtime()
        frm01Main.ToolStripStatusLabel1.Text = "発走時間読込中・・・"
        For ix1 = 1 To 6
            If TrackCodes(ix1) <> "" Then
                pChangeRtime(ix1)
            End If
        Next
        frm01Main.ToolStripStatusLabel1.Text = "読込完了！"
    End Sub

    Private Sub pChangeRtime(tarZyoNo As Integer)
        Dim strURL As String
        Dim cellPos As Integer
        Dim curPos As Integer
        Dim endPos As Integer
        Dim cellText As String
        Dim textEnd As Integer

        ' R_date is taken from the current clock, so both the URL date and the race codes always
        ' refer to today.
        R_date = Now

        Call ADO_dbOpen(1, OddsDbName, "DB_PASSWORD")

        strURL = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/RaceList?k_raceDate="
        strURL = strURL & Format(R_date, "yyyy") & "%2f"
        strURL = strURL & Format(R_date, "MM") & "%2f"
        strURL = strURL & Format(R_date, "dd")
        strURL = strURL & "&k_babaCode=" & F_Convert_zyocode(TrackCodes(tarZyoNo))
        Call GetHttpSSL(strURL)

        '改行コード除去
        '"\t"除去　※""④　スクリプトからの読込でしか必要なし
        strHtml = Replace(strHtml, Chr(9), "")
        strHtml = Replace(strHtml, Chr(10), "")
        strHtml = Replace(strHtml, Chr(13), "")
        strHtml = Replace(strHtml, vbCrLf, "")

        cellPos = 0
        curPos = 0
        endPos = 0
        textEnd = 0
        Dim Rnum As Integer = 0
        ' Skips to the first table and its header row so that the loop's first "<tr" lands on the
        ' row for race 1.
        curPos = InStr(curPos + 1, strHtml, "<table>")
        curPos = InStr(curPos + 1, strHtml, "<tr")
        For ix1 = 1 To 12
            curPos = InStr(curPos + 1, strHtml, "<tr")
            cellPos = InStr(curPos + 1, strHtml, "<td")
            curPos = InStr(cellPos + 1, strHtml, ix1 & "R")
            ' The list is taken to have ended when "NR" is missing or lies more than 20 characters
            ' past the row's first cell. For example, with 10 races, "11R" is not found near the
            ' row, so Rnum becomes 10.
            If cellPos + 20 < curPos Or curPos = 0 Then
                Rnum = ix1 - 1
                Exit For
            End If
            '時刻
            curPos = InStr(curPos + 1, strHtml, "<td")
            endPos = InStr(curPos + 5, strHtml, "</td")
            ' Takes the text after "<td>" (4 characters). A longer result still holds markup, so
            ' only the text between its first ">" and the next "<" is kept.
            cellText = Mid(strHtml, curPos + 4, endPos - curPos - 4)
            If Len(cellText) > 7 Then
                cellPos = InStr(1, cellText, ">")
                textEnd = InStr(cellPos + 1, cellText, "<")
                cellText = Mid(cellText, cellPos + 1, textEnd - cellPos - 1)
            End If
            R_stime(tarZyoNo, ix1) = cellText
            '出走予定頭数　項目飛ばし
            For ix2 = 1 To 6
                curPos = InStr(curPos + 1, strHtml, "<td")
            Next
            curPos = InStr(curPos + 1, strHtml, "<td")
            curPos = InStr(curPos + 1, strHtml, ">")
            endPos = InStr(curPos + 1, strHtml, "</td")
            cellText = Mid(strHtml, curPos + 1, endPos - curPos - 1)
            R_tousuu(tarZyoNo, ix1) = CInt(cellText)

            Rnum = ix1
        Next
        Dim rcode As String
        '発走時刻　DB登録
        For ix1 = 1 To Rnum
            ' The race code is the track code, then the date as yyMMdd, then the race number as
            ' two digits, such as "03" for race 3.
            rcode = TrackCodes(tarZyoNo) & Format(R_date, "yyMMdd") & Format(ix1, "00")
            strSQL = "SELECT * FROM T_RaceTime"
            strSQL = strSQL & " WHERE  R_code = '" & Replace(rcode, "'", "''") & "'"
            Recordset1.Open(strSQL, DbConnection1, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' Works as an upsert: a new row is added only when no row has this code, and otherwise
            ' the existing start time is overwritten.
            If Recordset1.RecordCount = 0 Then
                Recordset1.AddNew()
            End If
            Recordset1.Fields("R_code").Value = rcode
            Recordset1.Fields("R_stime").Value = R_stime(tarZyoNo, ix1)
            Recordset1.Update()
            Recordset1.Close()
        Next

        DbConnection1.Close()

    End Sub


End Module
