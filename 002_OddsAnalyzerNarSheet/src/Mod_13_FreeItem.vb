''' <summary>
''' Saves the main form as an image into a cleared folder, then fills a UTF-8 text template with the
''' race date, venue, race number, horse number, its popularity and its finishing position, and
''' copies the result to the clipboard. The image routine hides a toolbar button while it captures.
''' </summary>
Module Mod_13_FreeItem
    Sub subTwitterZikeiretuGraph()

        Dim dat日付 As Date = CDate(frm01Main.ComboBox1.Text)
        Dim int番 As Integer = CInt(Replace(frm03Kanri.ComboBox1.Text, "番", ""))
        Dim int人気 As Integer
        Dim strText As String
        Dim int着 As Integer

        'int番_int単勝人気 取得
        For i As Integer = 0 To 1000
            If rituTansyo(int番, i) > 0.0 Then int人気 = i
        Next

        DeleteFolder("C:\VB\Shop\TwitterZenba")
        subSinmpleFrm01MainToJpeg()

        strText = ""
        Using sr As New IO.StreamReader("C:\VB\Shop\motoTxt\Odds\Twitter時系列グラフ.txt", System.Text.Encoding.UTF8)
            Do Until sr.EndOfStream = True
                ' Each line is prefixed with vbCrLf, so the text starts with a line break.
                strText = strText & vbCrLf & sr.ReadLine()
            Loop
        End Using

        strText = Replace(strText, "12/25(金)", Format(dat日付, "M/d(ddd)"))
        strText = Replace(strText, "金沢競馬", F_nagoyaName(R_zyo(0)) & "競馬")
        strText = Replace(strText, "5R", R_no & "R")
        strText = Replace(strText, "5番", int番 & "番")
        strText = Replace(strText, "2人気", zyuniTansyo(int番, int人気) & "人気")

        Dim int着順 As Integer = R_tousuu(0, R_no)

        For i As Integer = 1 To int着順
            If int番 = cyakuUmaNo(i) Then
                ' If the horse is not among the finishers, int着 stays 0.
                int着 = i
                Exit For
            End If
        Next
        strText = Replace(strText, "1着", int着 & "着")

        ' Strips up to four leading CR or LF characters, which covers the leading vbCrLf.
        For i As Integer = 1 To 4
            Select Case Mid(strText, 1, 1)
                Case vbCr, vbLf
                    strText = Mid(strText, 2, 100000)
            End Select
        Next
        My.Computer.Clipboard.SetText(strText)

    End Sub

    Sub subSinmpleFrm01MainToJpeg()
        frm01Main.ToolStripButton3.Visible = False
        Try
            F_outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\oddsFrm01Main")
        Finally
            ' Runs even when the capture throws, but the button reappears only when booKanri is
            ' True.
            If booKanri = True Then frm01Main.ToolStripButton3.Visible = True
        End Try
    End Sub

End Module
