' Moves the initial display settings between global variables, the frm02Ini settings dialog and
' the T_ini table. subFrmIniParaIni fills the dialog's choice lists and shows the current global
' values. subWriteDBIniPara reads the dialog back into the globals, checks four threshold pairs,
' and saves everything to the first T_ini row. Each threshold array keeps its pair in elements 4
' and 3, which map to the database fields ending in 1 and 2.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB          'ADO
Module Mod_10_IniPara

    Sub subFrmIniParaIni()

        ' Error trapping is installed only when booKanri is False; otherwise a runtime error goes
        ' up to the caller unhandled.
        If booKanri = False Then
            On Error GoTo Err_Renamed
        End If


        ' Items are appended without clearing the list first, so filling the same form twice would
        ' duplicate them; Text is then set to the saved global choice.
        frm02Ini.ComboBox4.Items.Add("得票率(%)")
        frm02Ini.ComboBox4.Items.Add("順位")
        frm02Ini.ComboBox4.Items.Add("オッズ偏差値")
        frm02Ini.ComboBox4.Text = iniGridKoumoku

        frm02Ini.ComboBox5.Items.Add("単勝")
        frm02Ini.ComboBox5.Items.Add("複勝")
        frm02Ini.ComboBox5.Items.Add("馬複")
        frm02Ini.ComboBox5.Items.Add("馬単")
        frm02Ini.ComboBox5.Items.Add("ワイド")
        frm02Ini.ComboBox5.Items.Add("三連複")
        frm02Ini.ComboBox5.Items.Add("三連単")
        frm02Ini.ComboBox5.Items.Add("時系列")
        frm02Ini.ComboBox5.Text = iniGridMoto

        frm02Ini.ComboBox7.Items.Add("全馬一覧")
        frm02Ini.ComboBox7.Items.Add("全式別一覧(単一馬)")
        frm02Ini.ComboBox7.Text = iniGraphMode

        frm02Ini.ComboBox9.Items.Add("単勝")
        frm02Ini.ComboBox9.Items.Add("複勝")
        frm02Ini.ComboBox9.Items.Add("馬複")
        frm02Ini.ComboBox9.Items.Add("馬単")
        frm02Ini.ComboBox9.Items.Add("ワイド")
        frm02Ini.ComboBox9.Items.Add("三連複")
        frm02Ini.ComboBox9.Items.Add("三連単")
        frm02Ini.ComboBox9.Text = iniGraphKoumoku

        ' In each pair, element 4 fills TextBox1, 4, 6 or 8, and element 3 fills the remaining box
        ' of that pair.
        frm02Ini.TextBox1.Text = sikiiTokuhyou(4)
        frm02Ini.TextBox2.Text = sikiiTokuhyou(3)
        frm02Ini.TextBox4.Text = sikiiZyuni(4)
        frm02Ini.TextBox3.Text = sikiiZyuni(3)
        frm02Ini.TextBox6.Text = sikiiHensaChi(4)
        frm02Ini.TextBox5.Text = sikiiHensaChi(3)
        frm02Ini.TextBox8.Text = sikiiHensaChiNouryoku(4)
        frm02Ini.TextBox7.Text = sikiiHensaChiNouryoku(3)

        Exit Sub
Err_Renamed:
        On Error GoTo 0
        MsgBox("Error-subFrmIniParaIni")
        Exit Sub
    End Sub

    Sub subWriteDBIniPara()

        If booKanri = False Then
            On Error GoTo Err_Renamed
        End If

        ' The four choice globals are updated before any validation, so they change even when a
        ' threshold check below rejects the input and nothing is saved.
        iniGridKoumoku = frm02Ini.ComboBox4.Text
        iniGridMoto = frm02Ini.ComboBox5.Text
        iniGraphMode = frm02Ini.ComboBox7.Text
        iniGraphKoumoku = frm02Ini.ComboBox9.Text


        ' Each pair must be numeric, and its first value must be at least the second. For example,
        ' 30 and 10 passes, while 10 and 30 shows the message and exits before the database is
        ' touched. Values are compared as Integer but stored as the entered text.
        If IsNumeric(frm02Ini.TextBox1.Text) And IsNumeric(frm02Ini.TextBox2.Text) Then
            If CType(frm02Ini.TextBox1.Text, Integer) >= CType(frm02Ini.TextBox2.Text, Integer) Then
                sikiiTokuhyou(4) = frm02Ini.TextBox1.Text
                sikiiTokuhyou(3) = frm02Ini.TextBox2.Text

            Else
                MsgBox("白抜きを大きな値にしてください")
                Exit Sub

            End If
        Else
            MsgBox("整数を入力してください")
            Exit Sub

        End If


        If IsNumeric(frm02Ini.TextBox4.Text) And IsNumeric(frm02Ini.TextBox3.Text) Then
            If CType(frm02Ini.TextBox4.Text, Integer) >= CType(frm02Ini.TextBox3.Text, Integer) Then
                sikiiZyuni(4) = frm02Ini.TextBox4.Text
                sikiiZyuni(3) = frm02Ini.TextBox3.Text

            Else
                MsgBox("白抜きを大きな値にしてください")
                Exit Sub

            End If
        Else
            MsgBox("整数を入力してください")
            Exit Sub

        End If

        If IsNumeric(frm02Ini.TextBox6.Text) And IsNumeric(frm02Ini.TextBox5.Text) Then
            If CType(frm02Ini.TextBox6.Text, Integer) >= CType(frm02Ini.TextBox5.Text, Integer) Then
                sikiiHensaChi(4) = frm02Ini.TextBox6.Text
                sikiiHensaChi(3) = frm02Ini.TextBox5.Text

            Else
                MsgBox("白抜きを大きな値にしてください")
                Exit Sub

            End If
        Else
            MsgBox("整数を入力してください")
            Exit Sub

        End If

        If IsNumeric(frm02Ini.TextBox8.Text) And IsNumeric(frm02Ini.TextBox7.Text) Then
            If CType(frm02Ini.TextBox8.Text, Integer) >= CType(frm02Ini.TextBox7.Text, Integer) Then
                sikiiHensaChiNouryoku(4) = frm02Ini.TextBox8.Text
                sikiiHensaChiNouryoku(3) = frm02Ini.TextBox7.Text

            Else
                MsgBox("白抜きを大きな値にしてください")
                Exit Sub

            End If
        Else
            MsgBox("整数を入力してください")
            Exit Sub

        End If

        'DB Open>>
        ADO_dbOpen(1, OddsIniDbName, "DB_PASSWORD")
        'DB set
        strSQL = "SELECT * FROM T_ini"
        ' A keyset cursor gives a usable RecordCount. On an empty table a new row is added;
        ' otherwise the fields overwrite the first row returned.
        dbRs01.Open(strSQL, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        If dbRs01.RecordCount = 0 Then
            dbRs01.AddNew()
        End If

        dbRs01("iniGridKoumoku").Value = iniGridKoumoku
        dbRs01("iniGridMoto").Value = iniGridMoto
        dbRs01("iniGraphKoumoku").Value = iniGraphKoumoku
        dbRs01("iniGraphMode").Value = iniGraphMode

        ' Element 4 goes to the field ending in 1 and element 3 to the field ending in 2, the same
        ' pairing the dialog uses.
        dbRs01("sikiiTokuhyou1").Value = sikiiTokuhyou(4)
        dbRs01("sikiiTokuhyou2").Value = sikiiTokuhyou(3)
        dbRs01("sikiiZyuni1").Value = sikiiZyuni(4)
        dbRs01("sikiiZyuni2").Value = sikiiZyuni(3)
        dbRs01("sikiiHensaChi1").Value = sikiiHensaChi(4)
        dbRs01("sikiiHensaChi2").Value = sikiiHensaChi(3)
        dbRs01("sikiiHensaChiNouryoku1").Value = sikiiHensaChiNouryoku(4)
        dbRs01("sikiiHensaChiNouryoku2").Value = sikiiHensaChiNouryoku(3)

        dbRs01.Update()
        'Close
        dbRs01.Close()
        dbCon01.Close()


Exit Sub
Err_Renamed:
    ' Errors trapped here end the save with a message naming the routine; the recordset and
    ' connection are left as they were.
    On Error GoTo 0
    MsgBox("Error-subWriteDBIniPara")
   Exit Sub
End Sub

End Module
