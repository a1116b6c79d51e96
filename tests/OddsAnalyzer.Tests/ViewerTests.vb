Imports OddsAnalyzerNarSheet

''' <summary>
''' The viewer, 002_OddsAnalyzerNarSheet, driven through its main window.
''' </summary>
Public Class ViewerTests

    Private Shared Function Viewer() As frm01Main
        Return OddsAnalyzerNarSheet.My.MyProject.Forms.frm01Main
    End Function

    <Fact>
    Public Sub StartWithoutTodaysFileTellsSoAndLoadsTheLastListedDay()
        Dim app As String = NewAppFolder()
        AddSampleDay(app)
        OnUi(Sub()
                 Dim f As frm01Main = Viewer()
                 Dim shown As List(Of String) = Messages(Sub() f.Show())
                 Assert.Equal({Format(Now, "yyyy/MM/dd") & "のデータが見つかりません、試用の場合はこのままOKで進めてください"}, shown)
                 Assert.Equal({"2020/12/25(金)"}, f.ComboBox1.Items.Cast(Of String)())
                 Assert.Equal("2020/12/25(金)", f.ComboBox1.Text)
                 Assert.Equal({"金沢"}, f.ComboBox2.Items.Cast(Of String)())
                 Assert.Equal("開催場を選択して下さい。", f.ToolStripStatusLabel1.Text)
                 ' Empty T_ini: the defaults, and no admin button without 00kanri.id.
                 Assert.Equal("得票率(%)", f.ComboBox4.Text)
                 Assert.Equal("差がマイナス(赤)の式別は、単勝と比べ得票率が低い・お買得", f.Label11.Text)
                 Assert.False(f.ToolStripButton3.Visible)
             End Sub)
    End Sub

End Class
