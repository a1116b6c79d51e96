''' <summary>
''' Holds the program-wide shared state: four ADODB connection and recordset pairs, a shared SQL
''' string, the race date, per-track and per-race tables of codes, start times and runner counts,
''' the last downloaded page text, and the odds arrays. Everything is a fixed-size public field, so
''' any module can read or overwrite it. subSetRedim clears the track and race tables between runs.
''' The odds arrays are never reset here.
''' </summary>
Module Mod_01_PublicDim

    Public DbConnection1 As New ADODB.Connection
    Public DbConnection2 As New ADODB.Connection
    Public DbConnection3 As New ADODB.Connection
    Public DbConnection4 As New ADODB.Connection
    Public Recordset1 As New ADODB.Recordset
    Public Recordset2 As New ADODB.Recordset
    Public Recordset3 As New ADODB.Recordset
    Public Recordset4 As New ADODB.Recordset

    Public strSQL As String
    Public R_date As Date
    ''' <summary>
    ''' Both names are String arrays. R_code has 7 × 13 slots, indexed 0–6 by track and 0–12 by
    ''' race, and TrackCodes has 7 slots.
    ''' </summary>
    Public R_code(6, 12), TrackCodes(6) As String
    ''' <summary>
    ''' timeNo is a plain Integer, not an array. It shares the As Integer clause with R_tousuu.
    ''' </summary>
    Public R_tousuu(6, 12), timeNo As Integer
    Public R_stime(6, 12) As String
    Public strHtml As String
    Public OddsDbName As String

    ''' <summary>
    ''' VB upper bounds are inclusive, so this array has 7 × 13 × 1001 flags.
    ''' </summary>
    Public booTimeSyori(6, 12, 1000) As Boolean
    Public booTimeSyoriLast(6, 12) As Boolean
    Public booKanri As Boolean = False
    Public booOddsSanren As Boolean

    ''' <summary>
    ''' The loop bounds must match the declared upper bounds 6, 12 and 1000. If a declaration grows,
    ''' the extra slots keep stale values. booTimeSyoriLast, booKanri, booOddsSanren and all odds
    ''' arrays are left untouched.
    ''' </summary>
    Sub subSetRedim()
        For i01 As Integer = 0 To 6
            TrackCodes(i01) = ""
            For i02 As Integer = 0 To 12
                R_code(i01, i02) = ""
                R_stime(i01, i02) = ""
                R_tousuu(i01, i02) = 0
                For i03 As Integer = 0 To 1000
                    booTimeSyori(i01, i02, i03) = False
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Each array has 19 rows (indexes 0–18). Where the second bound is 1000, each row has 1001
    ''' columns.
    ''' </summary>
    Public oddsTansyo(18, 1000) As Single
    Public oddsHukusyo(18, 2) As Single
    Public oddsUmaHuku(18, 18) As Single
    Public oddsUmaTan(18, 18) As Single
    Public oddsSanrenHuku(18, 18, 18) As Single
    Public oddsSanrenTan(18, 18, 18) As Single
    Public oddsWide(18, 18, 2) As Single
    Public rituTansyo(18, 1000) As Single
    Public rituHukusyo(18, 1000) As Single
    Public rituUmaHuku(18, 1000) As Single
    Public rituUmaTan(18, 1000) As Single
    Public rituSanrenHuku(18, 1000) As Single
    Public rituSanrenTan(18, 1000) As Single
    Public rituWide(18, 1000) As Single
    Public hensaTansyo(18, 1000) As Single
    Public hensaHukusyo(18, 1000) As Single
    Public hensaUmaHuku(18, 1000) As Single
    Public hensaUmaTan(18, 1000) As Single
    Public hensaSanrenHuku(18, 1000) As Single
    Public hensaSanrenTan(18, 1000) As Single
    Public hensaWide(18, 1000) As Single
    Public zyuniTansyo(18, 1000) As Single
    Public zyuniHukusyo(18, 1000) As Single
    Public zyuniUmaHuku(18, 1000) As Single
    Public zyuniUmaTan(18, 1000) As Single
    Public zyuniSanrenHuku(18, 1000) As Single
    Public zyuniSanrenTan(18, 1000) As Single
    Public zyuniWide(18, 1000) As Single

End Module
