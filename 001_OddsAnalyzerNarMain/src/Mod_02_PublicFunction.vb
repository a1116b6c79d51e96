''' <summary>
''' Provides shared helpers: converting between clock times and a minute count from 9:00, building
''' paths, mapping track abbreviations to code strings, opening password-protected Jet databases
''' into the shared connection slots, saving a screenshot of frm01Main as JPEG, and downloading a
''' page into the shared strHtml field. The helpers communicate through module fields: R_date,
''' DbConnection1–3 and strHtml.
''' </summary>
Module Mod_02_PublicFunction

    ''' <summary>
    ''' Returns the whole minutes from 9:00 today to tarDate. The base always uses today's date, not
    ''' tarDate's date. Example: 10:30 today gives 90, 8:45 gives -15, and 9:00 tomorrow gives 1440.
    ''' </summary>
    Public Function F_calTimeNo(ByVal tarDate As Date) As Integer

        Dim sTime As Date = Format(Now(), "yyyy/MM/dd") & " 9:00:00"
        Dim calNo As Integer = DateDiff(DateInterval.Minute, sTime, tarDate)
        F_calTimeNo = calNo
    End Function

    ''' <summary>
    ''' Inverse of F_calTimeNo, but anchored to R_date rather than today. Example: 90 gives R_date
    ''' at 10:30. A round trip only matches when R_date is today. The parameter is untyped.
    ''' </summary>
    Public Function F_calTimeNoToTime(tarTimeNo) As Date

        F_calTimeNoToTime = CDate(Format(R_date, "yyyy/MM/dd") & " 9:00:00").AddMinutes(tarTimeNo)

    End Function

    Public Function F_myPath() As String
        F_myPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    Public Function F_appPath() As String
        Return System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\oddsAnalNar"
    End Function
    ''' <summary>
    ''' Unknown or full-length names, such as 名古屋 instead of 名古, fall through to an empty string.
    ''' Callers must treat "" as no match.
    ''' </summary>
    Public Function F_Convert_zyocode(strTar As String) As String

        Select Case strTar
            Case "金沢"
                Return "22"
            Case "名古"
                Return "24"
            Case "笠松"
                Return "23"
            Case "大井"
                Return "20"
            Case "川崎"
                Return "21"
            Case "船橋"
                Return "19"
            Case "浦和"
                Return "18"
            Case "園田"
                Return "27"
            Case "姫路"
                Return "28"
            Case "高知"
                Return "31"
            Case "盛岡"
                Return "10"
            Case "水沢"
                Return "11"
            Case "旭川"
                Return "7"
            Case "札幌"
                Return "8"
            Case "門別"
                Return "36"
            Case "佐賀"
                Return "32"
            Case "荒尾"
                Return "33"
            Case "福山"
                Return "30"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' lngNo picks which shared connection to open: 1, 2 or 3. Any other value opens nothing and
    ''' returns the default False. A failed Open throws before True is assigned, so slots 1–3 never
    ''' return False.
    ''' </summary>
    Public Function ADO_dbOpen(ByVal lngNo As Long, ByVal filedbName As String, ByVal strPass As String) As Boolean

        Select Case lngNo

            Case 1
                'DBをオープン
                With DbConnection1

                    .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filedbName _
                        & ";Persist Security Info=False;Jet OLEDB:Database Password=" & strPass & ";"
                    ' Limits each command on this connection to 10 seconds.
                    .CommandTimeout = 10
                    .Open()

                End With

                ADO_dbOpen = True

            Case 2

                'DBをオープン
                With DbConnection2

                    .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filedbName _
                        & ";Persist Security Info=False;Jet OLEDB:Database Password=" & strPass & ";"
                    .CommandTimeout = 10
                    .Open()
                End With

                ADO_dbOpen = True

            Case 3

                'DBをオープン
                With DbConnection3

                    .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filedbName _
                        & ";Persist Security Info=False;Jet OLEDB:Database Password=" & strPass & ";"
                    .CommandTimeout = 10
                    .Open()

                End With

                ADO_dbOpen = True

        End Select

    End Function

    ''' <summary>
    ''' Only the 名古 abbreviation is expanded. Every other value is returned unchanged.
    ''' </summary>
    Public Function F_nagoyaName(tarZyo As String) As String
        If tarZyo = "名古" Then
            Return "名古屋"
        Else
            Return tarZyo
        End If
    End Function

    ''' <summary>
    ''' Captures the form at its full outer size and writes strFileName plus ".jpg", so callers pass
    ''' the name without an extension.
    ''' </summary>
    Public Sub F_outForm01MainToJpeg(ByVal strFileName As String)

        Dim pict As New Bitmap(frm01Main.Width, frm01Main.Height)

        frm01Main.DrawToBitmap(pict, New Rectangle(0, 0, frm01Main.Width, frm01Main.Height))

        Try
            pict.Save(strFileName & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            pict.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Downloads the page as UTF-8 text into strHtml. Returns False, with strHtml empty, when the
    ''' download fails. The environment variable KEIBA_WEB_BASE, when set, replaces the site's base
    ''' address.
    ''' </summary>
    Public Function GetHttpSSL(ByVal strURL As String) As Boolean
        Dim strBase As String = Environment.GetEnvironmentVariable("KEIBA_WEB_BASE")
        ' In VB an unset variable compares equal to "", so the URL stays unchanged. Every
        ' occurrence of the prefix is replaced.
        If strBase <> "" Then strURL = Replace(strURL, "https://www2.keiba.go.jp", strBase)
        Try
            Using client As New System.Net.WebClient()
                client.Encoding = System.Text.Encoding.UTF8
                ' Overwrites the shared strHtml, so callers must read it right after a True
                ' result.
                strHtml = client.DownloadString(strURL)
            End Using
            Return True
        Catch ex As Exception
            strHtml = ""
            Return False
        End Try
    End Function

End Module
