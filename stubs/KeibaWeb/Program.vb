' Stand-in for the race-information website, which cannot be reached from here. It listens on
' 127.0.0.1 and serves saved pages from a folder:
'   <folder>/<page>/<yyyyMMdd>_<k_babaCode>.html               for RaceList
'   <folder>/<page>/<yyyyMMdd>_<k_babaCode>_<k_raceNo>.html    for the odds and result pages
' where <page> is the last part of the requested path (RaceList, OddsTanFuku, ...) and
' k_raceNo is written without leading zeros. A page it does not hold gets 404.
' Start: KeibaWeb.exe <folder> <port>
Imports System
Imports System.IO
Imports System.Net

Module Program

    Sub Main(ByVal args() As String)
        Dim folder As String = args(0)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(1) & "/")
        listener.Start()
        Console.WriteLine("KeibaWeb stand-in serving " & folder & " on 127.0.0.1:" & args(1))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim file As String = PagePath(folder, context.Request)
            If file <> "" AndAlso System.IO.File.Exists(file) Then
                Dim body() As Byte = System.IO.File.ReadAllBytes(file)
                context.Response.ContentType = "text/html; charset=utf-8"
                context.Response.OutputStream.Write(body, 0, body.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' The file that holds the requested page, or "" when the query does not name one.
    ''' </summary>
    Function PagePath(ByVal folder As String, ByVal request As HttpListenerRequest) As String
        Dim page As String = Path.GetFileName(request.Url.AbsolutePath)
        Dim raceDate As Date
        Dim baba As Integer
        If Not Date.TryParseExact(request.QueryString("k_raceDate"), "yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, raceDate) Then Return ""
        If Not Integer.TryParse(request.QueryString("k_babaCode"), baba) Then Return ""
        Dim name As String = raceDate.ToString("yyyyMMdd") & "_" & baba
        Dim raceNo As Integer
        If Integer.TryParse(request.QueryString("k_raceNo"), raceNo) Then name = name & "_" & raceNo
        Return Path.Combine(folder, page, name & ".html")
    End Function

End Module
