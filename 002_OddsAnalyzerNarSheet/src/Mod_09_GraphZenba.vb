' Draws a chart of how each runner's ratio for the bet type chosen in ComboBox9 changes over time
' slots, and shows it in PictureBox1. subDrawGraphZenba copies the matching shared ratio table
' into a local matrix and finds the latest slot with data. It then derives the time window from
' scalTime and the vertical range from scalYZenba, writing both back when they are unset or out of
' range. Every runner is plotted as dots and lines in its frame colour, and the runner picked in
' ComboBox8 is drawn again larger on top. Percentage and clock-time labels are added before the
' bitmap replaces the previous image.
Option Strict Off
Option Explicit On

Module Mod_09_GraphZenba
    Public Sub subDrawGraphZenba(ByVal tarRno As Integer)
        If Not booKanri Then
            ' Errors are trapped only when booKanri is False; otherwise a runtime error goes
            ' straight to the caller.
            On Error GoTo ErrorHandler
        End If

        Dim i As Integer
        Dim j As Integer
        Dim y As Integer
        Dim m(,) As Single

        Dim n As Integer
        Dim s As String

        Dim 原点タテ As Single
        Dim 原点ヨコ As Integer
        Dim スケールタテ As Single
        Dim lngX2 As Double
        Dim lngY2 As Integer
        Dim curX As Single
        Dim curY As Single
        Dim preX As Single
        Dim preY As Single
        Dim DotSize As Single
        Dim objBitmap As Bitmap
        Dim objGrp As Graphics
        Dim objPen As Pen
        Dim myFont As Font
        Dim meMri As Integer


        Dim pic高 As Single
        Dim pic幅 As Single
        Dim 幅マージン As Single
        Dim 高マージン As Single

        Dim bkY1 As Integer
        Dim mouY As Integer

        Dim k_lastTi As Integer

        ' The plot area is the bitmap less a 30-pixel bottom strip and a 50-pixel right strip,
        ' which hold the time and percentage labels.
        curY = 0
        高マージン = 30
        幅マージン = 50
        ' Pictureのサイズを取得する
        pic高 = frm01Main.PictureBox1.Height - 高マージン
        pic幅 = frm01Main.PictureBox1.Width - 幅マージン
        objBitmap = New Bitmap(frm01Main.PictureBox1.Width, frm01Main.PictureBox1.Height)      '描画先とするImageオブジェクトを作成する
        'ImageオブジェクトのGraphicsオブジェクトを作成する
        objGrp = Graphics.FromImage(objBitmap)

        objPen = New Pen(Color.Black, 2)          '黒色のペンを作成する
        objGrp.DrawRectangle(objPen, 0, 0, pic幅, pic高) '四角形を描く
        objGrp.DrawLine(objPen, 0, pic高 / 2, pic幅, pic高 / 2) '直線を描く

        ' Nine light rules mark tenths of the height, matching the nine percentage labels drawn
        ' later.
        For meMri = 1 To 9
            objPen.Dispose()
            objPen = New Pen(Color.LightGray, 0.5)
            objGrp.DrawLine(objPen, 0, pic高 / 10 * meMri, pic幅, pic高 / 10 * meMri) '直線を描く
        Next meMri

        ' Five rules split the width into sixths, matching the five time labels drawn later.
        For meMri = 1 To 5
            objPen.Dispose()
            objPen = New Pen(Color.LightGray, 0.5)
            objGrp.DrawLine(objPen, pic幅 / 6 * meMri, 0, pic幅 / 6 * meMri, pic高) '直線を描く
        Next meMri

        ' Rows are runner numbers 0 to 18 and columns are time slots 0 to 1000; row 0 is never
        ' filled, and a runner count above 18 would go out of bounds.
        ReDim m(18, 1000)

        ' If ComboBox9 holds none of the seven bet names, every row stays zero and no points are
        ' plotted.
        For i = 1 To R_tousuu(0, tarRno)
            Select Case frm01Main.ComboBox9.Text
                Case "単勝"
                    For j = 0 To 1000
                        m(i, j) = rituTansyo(i, j)
                    Next
                Case "複勝"
                    For j = 0 To 1000
                        m(i, j) = rituHukusyo(i, j)
                    Next
                Case "馬複"
                    For j = 0 To 1000
                        m(i, j) = rituUmaHuku(i, j)
                    Next
                Case "馬単"
                    For j = 0 To 1000
                        m(i, j) = rituUmaTan(i, j)
                    Next
                Case "ワイド"
                    For j = 0 To 1000
                        m(i, j) = rituWide(i, j)
                    Next
                Case "三連複"
                    For j = 0 To 1000
                        m(i, j) = rituSanrenHuku(i, j)
                    Next
                Case "三連単"
                    For j = 0 To 1000
                        m(i, j) = rituSanrenTan(i, j)
                    Next
            End Select
        Next

        ' Because j ascends, k_lastTi ends as the highest slot where any runner has a positive
        ' value; with no data it stays 0.
        For j = 0 To 1000
            For i = 1 To R_tousuu(0, tarRno)
                If m(i, j) > 0 Then
                    k_lastTi = j
                    Exit For
                End If
            Next
        Next

        ' A zero scalTime is replaced by 180 slots, and this default is stored in the shared
        ' variable.
        If scalTime = 0 Then
            scalTime = 180
        End If

        bkY1 = k_lastTi   '発走分

        ' The floor of 10 keeps bkY1 minus the origin above zero, since that difference divides
        ' every x position.
        If bkY1 < 10 Then
            bkY1 = 10
        End If

        原点ヨコ = bkY1 - scalTime


        If 原点ヨコ < 0 Then
            原点ヨコ = 0
        End If

        ' The top of the vertical range is kept between 0.2 and 1, with 0.8 used when it is unset;
        ' the clamped value is written back.
        If scalYZenba = 0 Then
            scalYZenba = 0.8
        End If
        If scalYZenba < 0.2 Then
            scalYZenba = 0.2
        End If
        If scalYZenba > 1 Then
            scalYZenba = 1
        End If

        スケールタテ = scalYZenba
        原点タテ = 0

        curX = 0 : preX = 0
        curY = 0 : preY = 0
        DotSize = 7 : lngX2 = 15

        ' Runners are drawn from the highest number down, so lower-numbered runners are painted
        ' over higher ones.
        For i = R_tousuu(0, tarRno) To 0 Step -1
            preX = 0
            preY = 0
            ' Only positive values are plotted, so empty slots are skipped and the line joins the
            ' nearest plotted points on each side.
            For y = bkY1 To 0 Step -1
                If m(i, y) > 0 Then

                    ' With origin 20 and bkY1 200, slot 110 lands at 90/180, half the width; slots
                    ' before the origin get negative x and fall off the left edge.
                    curX = (y - 原点ヨコ) / (bkY1 - 原点ヨコ) * pic幅
                    ' A value equal to the scale reaches the top and 0 reaches the bottom; with
                    ' scale 0.8, a value of 0.2 sits three quarters of the way down.
                    curY = (1 - (m(i, y) - 原点タテ) / (スケールタテ - 原点タテ)) * pic高

                    Select Case U_waku(i)
                        Case 1
                            objGrp.FillEllipse(Brushes.Gray, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                        Case 2
                            objGrp.FillEllipse(Brushes.Black, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                        Case 3
                            objGrp.FillEllipse(Brushes.Red, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                        Case 4
                            objGrp.FillEllipse(Brushes.SkyBlue, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                        Case 5
                            objGrp.FillEllipse(Brushes.Yellow, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                        Case 6
                            objGrp.FillEllipse(Brushes.Green, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                        Case 7
                            objGrp.FillEllipse(Brushes.Orange, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                        Case 8
                            objGrp.FillEllipse(Brushes.Pink, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                    End Select

                    ' A zero preY marks the first point of a runner, so no segment is drawn; a
                    ' point exactly on the top edge also leaves preY at 0.
                    If preY <> 0 Then
                        lngX2 = 1.5 : lngY2 = 3
                        Select Case U_waku(i)
                            Case 1
                                objPen = New Pen(Color.Gray, lngX2)
                            Case 2
                                objPen = New Pen(Color.Black, lngX2)
                            Case 3
                                objPen = New Pen(Color.Red, lngX2)
                            Case 4
                                objPen = New Pen(Color.SkyBlue, lngX2)
                            Case 5
                                objPen = New Pen(Color.Yellow, lngX2)
                            Case 6
                                objPen = New Pen(Color.Green, lngX2)
                            Case 7
                                objPen = New Pen(Color.Orange, lngX2)
                            Case 8
                                objPen = New Pen(Color.Pink, lngX2)
                        End Select
                        objGrp.DrawLine(objPen, curX, curY, preX, preY)
                    End If
                    preX = curX
                    preY = curY

                End If
            Next
        Next

        ' The runner number is the first two characters of ComboBox8, so text starting "05"
        ' selects row 5; non-numeric text raises an error.
        n = CInt(Mid(frm01Main.ComboBox8.Text, 1, 2))
        ' preX and preY are still 0 here, because the last pass above was for row 0, which holds
        ' no data.
        DotSize = DotSize * 2 : curX = 0
        curY = 0

        ' The selected runner is drawn again with 14-pixel dots and width-3 lines, so it stands
        ' out above the others.
        For y = bkY1 To 0 Step -1
            If m(n, y) > 0 Then

                curX = (y - 原点ヨコ) / (bkY1 - 原点ヨコ) * pic幅
                curY = (1 - (m(n, y) - 原点タテ) / (スケールタテ - 原点タテ)) * pic高

                Select Case U_waku(n)
                    Case 1
                        objGrp.FillEllipse(Brushes.Gray, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                    Case 2
                        objGrp.FillEllipse(Brushes.Black, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                    Case 3
                        objGrp.FillEllipse(Brushes.Red, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                    Case 4
                        objGrp.FillEllipse(Brushes.SkyBlue, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                    Case 5
                        objGrp.FillEllipse(Brushes.Yellow, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                    Case 6
                        objGrp.FillEllipse(Brushes.Green, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                    Case 7
                        objGrp.FillEllipse(Brushes.Orange, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                    Case 8
                        objGrp.FillEllipse(Brushes.Pink, curX - DotSize / 2, curY - DotSize / 2, DotSize, DotSize)
                End Select

                If preY <> 0 Then
                    lngY2 = 3
                    Select Case U_waku(n)
                        Case 1
                            objPen = New Pen(Color.Gray, lngY2)
                        Case 2
                            objPen = New Pen(Color.Black, lngY2)
                        Case 3
                            objPen = New Pen(Color.Red, lngY2)
                        Case 4
                            objPen = New Pen(Color.SkyBlue, lngY2)
                        Case 5
                            objPen = New Pen(Color.Yellow, lngY2)
                        Case 6
                            objPen = New Pen(Color.Green, lngY2)
                        Case 7
                            objPen = New Pen(Color.Orange, lngY2)
                        Case 8
                            objPen = New Pen(Color.Pink, lngY2)
                    End Select
                    objGrp.DrawLine(objPen, curX, curY, preX, preY)
                End If
                preX = curX
                preY = curY

            End If
        Next y

        myFont = New Font("MS UI Gothic", 10, FontStyle.Bold)
        ' Percentage labels go just right of the frame; the bold font created here is replaced
        ' before any text is drawn.
        curX = pic幅 + 4
        curY = pic高 / 2 - 5
        myFont.Dispose()
        myFont = New Font("MS UI Gothic", 10, FontStyle.Regular)

        ' Labels show tenths of the scale; with scale 0.8 they read 8.0% at the first rule up
        ' through 72.0%, and the top edge is left unlabelled.
        For meMri = 1 To 9
            curY = pic高 - pic高 / 10 * meMri
            s = Format(スケールタテ / 10 * meMri, "0.0%")
            objGrp.DrawString(s, myFont, Brushes.Black, curX, curY)
        Next meMri


        curY = pic高 + 2
        curX = pic幅 - 20
        ' The bold label under the right end shows the clock time of bkY1, the latest slot with
        ' data.
        s = Format(F_calTimeNoToTime(bkY1), "HH:mm")
        myFont.Dispose()
        myFont = New Font("MS UI Gothic", 10, FontStyle.Bold)
        objGrp.DrawString(s, myFont, Brushes.Black, curX, curY)

        myFont.Dispose()
        myFont = New Font("MS UI Gothic", 10, FontStyle.Regular)
        For meMri = 1 To 5
            curX = pic幅 - pic幅 / 6 * meMri - 20
            ' Each label steps back one sixth of the window; with bkY1 200 and origin 20 the slots
            ' are 170, 140, 110, 80 and 50.
            mouY = bkY1 - (bkY1 - 原点ヨコ) / 6 * meMri
            s = Format(F_calTimeNoToTime(mouY), "HH:mm")
            objGrp.DrawString(s, myFont, Brushes.Black, curX, curY)
        Next meMri

        myFont.Dispose()
        objPen.Dispose()        '使用したペンのリソースを解放する
        objGrp.Dispose()   'Graphicsオブジェクトのリソースを解放する

        '作成したImageをPictureBoxに表示する(objBitmap)
        If frm01Main.PictureBox1.Image IsNot Nothing Then frm01Main.PictureBox1.Image.Dispose()
        frm01Main.PictureBox1.Image = objBitmap

        ' For any view other than the single-runner list of all bet types, PictureBox2 is hidden
        ' along with the bet-type selector and its label.
        If frm01Main.ComboBox7.Text = "全式別一覧(単一馬)" Then

            frm01Main.PictureBox2.Visible = True
        Else

            frm01Main.PictureBox2.Visible = False
            frm01Main.ComboBox9.Visible = False
            frm01Main.Label8.Visible = False

        End If
        Exit Sub
ErrorHandler:
        On Error GoTo 0
        MsgBox("Error-subDrawGraphZenba")

    End Sub
End Module
