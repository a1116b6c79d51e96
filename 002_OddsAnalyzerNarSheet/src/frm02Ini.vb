''' <summary>
''' Settings dialog: its load fills it from the current settings, its save button writes them to
''' T_ini.
''' </summary>
Public Class frm02Ini

    Private Sub frm02Ini_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        subFrmIniParaIni()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        subWriteDBIniPara()
    End Sub

End Class
