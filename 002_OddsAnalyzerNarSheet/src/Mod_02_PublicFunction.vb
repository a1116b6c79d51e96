' Provides helpers shared across the forms: converting between clock times and minute offsets from
' 9:00 on R_date, finding the program and data folders, mapping venue names to code strings,
' opening Jet databases into the shared connections, saving the main form as a JPEG and
' downloading pages. Several of them work through globals in Mod_01_PublicDim instead of
' parameters. R_date must be set before any time conversion, and callers read strHtml only after
' GetHttpSSL returns True.
Imports System.IO
Imports System.Reflection

Module Mod_02_PublicFunction

    '時間の差と分の差の足し算
    Public Function F_calTimeNo(tarDate As Date) As Integer
        Dim baseDate As Date
        Dim faceDate As Integer '何分差
        baseDate = Format(R_date, "yyyy/MM/dd") & " 9:00:00"
        faceDate = DateDiff(DateInterval.Minute, baseDate, tarDate)
        F_calTimeNo = faceDate
    End Function
    ''' <summary>
    ''' Reverses F_calTimeNo, so an offset of 90 gives 10:30 on R_date. tarTimeNo has no declared
    ''' type, so it is converted at run time.
    ''' </summary>
    Public Function F_calTimeNoToTime(tarTimeNo) As Date

        Return CDate(Format(R_date, "yyyy/MM/dd") & " 9:00:00").AddMinutes(tarTimeNo)

    End Function

    Public Function F_myPath() As String
        Return Path.GetDirectoryName(
        Assembly.GetExecutingAssembly().Location)
    End Function
    ''' <summary>
    ''' Builds a folder path under the current user's roaming application data; the folder is not
    ''' created here.
    ''' </summary>
    Public Function F_appPath() As String
        Return Environment.GetFolderPath(
        Environment.SpecialFolder.ApplicationData) & "\oddsAnalNar"
    End Function

    ''' <summary>
    ''' Deletes only the files directly inside the folder and leaves its subfolders and the folder
    ''' itself. Any exception, such as a missing folder or a locked file, returns False, and files
    ''' deleted before the failure stay deleted.
    ''' </summary>
    Public Function DeleteFolder(ByVal astrDesFolderName As String) As Boolean
        Dim run As Boolean = False
        Try
            For Each strDeleteFile As String In System.IO.Directory.GetFiles(astrDesFolderName)
                System.IO.File.Delete(strDeleteFile)
            Next
            run = True
        Catch ex As Exception
        End Try
        Return run
    End Function

    '場所コード変換
    Public Function F_Convert_zyocode(strTar As String) As String
        Select Case strTar
            Case "金沢"
                F_Convert_zyocode = "22"
            Case "名古"
                F_Convert_zyocode = "24"
            Case "笠松"
                F_Convert_zyocode = "23"
            Case "大井"
                F_Convert_zyocode = "20"
            Case "川崎"
                F_Convert_zyocode = "21"
            Case "船橋"
                F_Convert_zyocode = "19"
            Case "浦和"
                F_Convert_zyocode = "18"
            Case "園田"
                F_Convert_zyocode = "27"
            Case "姫路"
                F_Convert_zyocode = "28"
            Case "高知"
                F_Convert_zyocode = "31"
            Case "盛岡"
                F_Convert_zyocode = "10"
            Case "水沢"
                F_Convert_zyocode = "11"
            Case "旭川"
                F_Convert_zyocode = "7"
            Case "札幌"
                F_Convert_zyocode = "8"
            Case "門別"
                F_Convert_zyocode = "36"
            Case "佐賀"
                F_Convert_zyocode = "32"
            Case "荒尾"
                F_Convert_zyocode = "33"
            Case "福山"
                F_Convert_zyocode = "30"
            Case Else
                F_Convert_zyocode = ""
        End Select
    End Function

    ''' <summary>
    ''' lngNo selects which shared connection to open, from 1 to 3, and any other number opens
    ''' nothing and returns False. Errors from Open are not caught, so a bad path or password raises
    ''' an exception instead of returning False.
    ''' </summary>
    Public Function ADO_dbOpen(lngNo As Long, filedbName As String, strPass As String) As Boolean
        Dim run As Boolean
        Select Case lngNo
            Case 1
                With dbCon01
                    .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filedbName & ";Persist Security Info=False;Jet OLEDB:Database Password=" & strPass & ";"
                    ' Commands on this connection time out after 10 seconds.
                    .CommandTimeout = 10
                    .Open()
                End With
                run = True
            Case 2
                With dbCon02
                    .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filedbName & ";Persist Security Info=False;Jet OLEDB:Database Password=" & strPass & ";"
                    .CommandTimeout = 10
                    .Open()
                End With
                run = True
            Case 3
                With dbCon03
                    .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filedbName & ";Persist Security Info=False;Jet OLEDB:Database Password=" & strPass & ";"
                    .CommandTimeout = 10
                    .Open()
                End With
                run = True
        End Select
        Return run
    End Function

    '名古屋の分け方が異なるという罠'
    Public Function F_nagoyaName(tarZyo As String) As String
        If tarZyo = "名古" Then
            F_nagoyaName = "名古屋"
        Else
            F_nagoyaName = tarZyo
        End If
    End Function

    ''' <summary>
    ''' Appends ".jpg" to strFileName, so pass a name without an extension. The bitmap matches the
    ''' form's outer size. If Save fails, Finally still disposes the bitmap but the exception
    ''' reaches the caller, so the function never returns False.
    ''' </summary>
    Public Function F_outForm01MainToJpeg(strFileName As String) As Boolean

        Dim run As Boolean
        Dim bmp As New Bitmap(frm01Main.Width, frm01Main.Height)
        frm01Main.DrawToBitmap(bmp, New Rectangle(0, 0, frm01Main.Width, frm01Main.Height))

        Try
            bmp.Save(strFileName & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            run = True
        Finally
            bmp.Dispose()
        End Try

        Return run
    End Function

    ''' <summary>
    ''' Downloads the page as UTF-8 text into strHtml. Returns False, with strHtml empty, when the
    ''' download fails. The environment variable KEIBA_WEB_BASE, when set, replaces the site's base
    ''' address.
    ''' </summary>
    Public Function GetHttpSSL(strURL As String) As Boolean
        Dim strBase As String = Environment.GetEnvironmentVariable("KEIBA_WEB_BASE")
        ' In VB an unset variable (Nothing) compares equal to "", so the replacement runs only
        ' when the variable has a value. Replace is case-sensitive and swaps only the exact base
        ' prefix written here.
        If strBase <> "" Then strURL = Replace(strURL, "https://www2.keiba.go.jp", strBase)
        Try
            Using client As New System.Net.WebClient()
                client.Encoding = System.Text.Encoding.UTF8
                strHtml = client.DownloadString(strURL)
            End Using
            Return True
        Catch ex As Exception
            strHtml = ""
            Return False
        End Try
    End Function

End Module
