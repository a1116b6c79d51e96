' Holds the program's shared state as module-level globals that every form and module reads and
' writes directly. It covers the selected race (R_date, R_no and the R_ tables), timeline and
' scale settings, four ADO connection/recordset pairs, odds tables with their ritu, hensa and
' zyuni counterparts, threshold arrays and payout fields. Other code reads row 0 of the R_ tables,
' for example frm03Kanri reads R_tousuu(0, R_no), and subSetRedim resets that row.
Imports ADODB

Module Mod_01_PublicDim

    Public strSQL As String
    Public strHtml As String

    Public OddsDbName As String
    Public OddsIniDbName As String


    ''' <summary>
    ''' Set R_date before calling F_calTimeNo or F_calTimeNoToTime, because both build their 9:00
    ''' base time from this date.
    ''' </summary>
    Public R_date As Date
    Public R_no As Integer          'R_noは1から１２
    ''' <summary>
    ''' VB upper bounds are inclusive, so these tables take a first index of 0 to 6 and a second
    ''' index of 0 to 12, and every R_no from 1 to 12 fits.
    ''' </summary>
    Public R_code(6, 12) As String '0は複数、他は1から
    Public R_tousuu(6, 12) As Integer
    Public R_zyo(6) As String
    Public R_stime(6, 12) As String

    Public timeNo As Integer
    Public LastTimeNo As Integer

    Public scalY As Single
    Public scalYZenba As Single
    Public scalTime As Integer

    Public iniGridKoumoku As String
    Public iniGridMoto As String
    Public iniGraphMode As String
    Public iniGraphKoumoku As String

    ''' <summary>
    ''' Each New creates its object when the module is first used, but the connection stays closed
    ''' until ADO_dbOpen opens it, and ADO_dbOpen cannot open dbCon04.
    ''' </summary>
    Public dbCon01 As New ADODB.Connection
    Public dbRs01 As New Recordset
    Public dbCon02 As New ADODB.Connection
    Public dbRs02 As New Recordset
    Public dbCon03 As New ADODB.Connection
    Public dbRs03 As New Recordset
    Public dbCon04 As New ADODB.Connection
    Public dbRs04 As New Recordset

    Public booKanri As Boolean = False
    Public booOddsSanren As Boolean = True
    Public U_name(18) As String
    Public U_waku(18) As Integer
    Public anaHensaChi(18) As Single
    Public hensaChiRank(18) As String
    Public SirusiNew(18) As String
    Public Kyakusitu(18) As String
    ''' <summary>
    ''' A bound of 18 gives slots 0 to 18, and the second index runs from 0 to 1000.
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

    ' 得票率、順位、偏差値、偏差値能力 の4種類
    Public sikiiTokuhyou(4) As Single '3連単の時は偏差値の２番目で差す
    Public sikiiZyuni(4) As Single
    Public sikiiHensaChi(4) As Single
    Public sikiiHensaChiNouryoku(4) As Single

    Public cyakuUmaNo(18) As Integer
    Public haraihukusyo(3) As Integer
    Public haraiWIde(3) As Integer
    Public strhukusyo(3) As String
    Public strWIde(3) As String


    Public haraiTansyo As Integer
    Public haraiUmaHuku As Integer
    Public haraiUmaTan As Integer
    Public haraiSanrenHuku As Integer
    Public haraiSanrenTan As Integer
    Public strTansyo As String
    Public strUmaHuku As String
    Public strUmaTan As String
    Public strSanrenHuku As String
    Public strSanrenTan As String

    Public strLabel11 As String = "差がマイナス(赤)の式別は、比較対象と比べ得票率が低い・お買得"

    ''' <summary>
    ''' Despite its name, it reallocates nothing: it clears only R_zyo(0) and row 0 of R_code,
    ''' R_stime and R_tousuu for indexes 0 to 12, and leaves rows 1 to 6 unchanged.
    ''' </summary>
    Public Sub subSetRedim()

        R_zyo(0) = ""
        For i As Integer = 0 To 12
            R_code(0, i) = ""
            R_stime(0, i) = ""
            R_tousuu(0, i) = 0
        Next
    End Sub

End Module
