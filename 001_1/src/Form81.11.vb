' Generates and draws question 3 of a worksheet: two random lines whose slopes have opposite signs
' and whose intersection has a non-integer y within -9..9. The lines are plotted on a 25-pixel
' grid beside the question text, and the answers are stored in monkotas(11) to (13). The shared
' monnum records which question set was drawn last, and the back, show-answers and list buttons
' branch on it to reopen forms or print the matching monkotas entries. The list button calls mon1,
' mon2 and mon3 in turn and copies the shared img into gc after each call, because each call
' redraws img. Clicking the picture offers to copy it to the clipboard.
Partial Public Class Form81
    Inherits System.Windows.Forms.Form

    '元データ

    Sub mon3()
        Dim i, j As Integer
        Dim xx(10) As Integer
        ' Recorded so Button7 and Button9 know that question set 3 was drawn last.
        monnum = 3
        Dim mon0 As String
        Dim a1, a2, b, c, d, e, e2, f, m As Integer
        Dim har As Integer
        Dim pp5, qq5 As Single
        Dim s1, s2, s3, s4, s5, s6, s7, str As String
        Dim Name As String
        Dim ss0, ss1, ss2 As Integer
        Dim ss3, ss4, ss5 As Single
        Dim penX As Pen
        '座標
        ss0 = 6
        ' m is 1 or 2, so the tick labels below run from -4m to 4m at 60-pixel spacing, with an
        ' extra 8-pixel shift from zero onward.
        m = rnd.Next(1, 3)

        For i = 0 To 3
            g4.DrawString((i - 4) * m, fnt, Brushes.Black, 65 + 60 * i, ss0)
        Next

        For i = 4 To 8
            g4.DrawString((i - 4) * m, fnt, Brushes.Black, 65 + 60 * i + 8, ss0)
        Next

        Do
            ' First line: slope a1/a2 with a1 in 1..10 and a2 in 1..5; its sign is chosen
            ' separately below.
            a1 = rnd.Next(1, 11)
            a2 = rnd.Next(1, 6)
        Loop Until ((a1 * 4 * m) / a2) < 100

        If rnd.Next(0, 2) < 1 Then
            a1 = a1
        Else
            a1 = (-1) * a1
        End If


        c = a1
        d = a2

        ' Intercept e is ±1..5 and never zero, so the sign appended to the equation is always
        ' shown explicitly.
        e = rnd.Next(1, 6)
        If rnd.Next(0, 2) < 1 Then
            e = e
        Else
            e = (-1) * e
        End If

        ' Reduces the slope by its largest common divisor up to 16, which covers numerators up to
        ' 10; Mod still gives 0 for a negative c. For example, 4/2 becomes 2/1.
        har = 1
        For i = 1 To 16
            If c Mod i = 0 And d Mod i = 0 Then
                har = i
            End If
        Next i
        c = c / har
        d = d / har

        If Not c < 0 Then
            s1 = ""
        Else
            s1 = "-"
        End If


        ' The slope is written between # marks as |c|/d, and only ±1/1 gets the bare y=x forms, so
        ' a slope of 2/1 stays as #2/1#x.
        s4 = "y=" & s1 & "#" & Math.Abs(c).ToString & "/" & d.ToString & "#x"
        If d = 1 And c = 1 Then
            s4 = "y=x"
        End If
        If d = 1 And c = -1 Then
            s4 = "y=-x"
        End If
        If e < 0 Then
            s4 = s4 & e.ToString
        Else
            s4 = s4 & "+" & e.ToString
        End If



        Do
            Do
                b = rnd.Next(1, 11)
                f = rnd.Next(1, 10)
            Loop Until ((a1 * 4 * m) / a2) < 100
            ' The second slope b/f always takes the opposite sign to a1, so a1*f - a2*b below can
            ' never be zero and the two lines always cross.
            If a1 > 0 Then
                b = (-1) * b
            Else
                b = b
            End If

            c = b
            d = f


            e2 = rnd.Next(1, 6)
            If rnd.Next(0, 2) < 1 Then
                e2 = e2
            Else
                e2 = (-1) * e2
            End If

            har = 1
            For i = 1 To 16
                If c Mod i = 0 And d Mod i = 0 Then
                    har = i
                End If
            Next i
            c = c / har
            d = d / har
            If Not c < 0 Then
                s1 = ""
            Else
                s1 = "-"
            End If
            s7 = "y=" & s1 & "#" & Math.Abs(c).ToString & "/" & d.ToString & "#x"
            If d = 1 And c = 1 Then
                s7 = "y=x"
            End If
            If d = 1 And c = -1 Then
                s7 = "y=-x"
            End If
            If e2 < 0 Then
                s7 = s7 & e2.ToString
            Else
                s7 = s7 & "+" & e2.ToString
            End If


            ' Intersection x from a1/a2·x+e = b/f·x+e2 gives x = (e2-e)·a2·f / (a1·f - a2·b). The
            ' sign is moved into c so that d is positive, and the fraction is then reduced by its
            ' largest common divisor up to 100.
            c = (e2 - e) * a2 * f
            d = (a1 * f - a2 * b)

            If d < 0 Then
                d = (-1) * d
                c = (-1) * c
            End If
            har = 1
            For i = 1 To 100
                If c Mod i = 0 And d Mod i = 0 Then
                    har = i
                End If
            Next i
            c = c / har
            d = d / har

            pp5 = c / d
            If d = 1 Then
                s2 = c.ToString
            Else
                If c < 0 Then
                    s1 = "-"
                Else
                    s1 = ""
                End If

                s2 = s1 & "#" & Math.Abs(c).ToString & "/" & d.ToString & "#"
            End If


            ' y = a1/a2·x + e, written as one fraction over a2·d. Example: slope 1/2 with e=1 and
            ' slope -1 with e2=3 give x = 4/3 and y = (4+6)/6, which reduces to 5/3.
            c = a1 * c + e * a2 * d
            d = a2 * d

            If d < 0 Then
                d = (-1) * d
                c = (-1) * c
            End If

            har = 1
            For i = 1 To 100
                If c Mod i = 0 And d Mod i = 0 Then
                    har = i
                End If
            Next i
            c = c / har
            d = d / har


            ' The loop repeats until both coordinates lie in -9..9 and y, whose reduced
            ' denominator is still in d, is not an integer; x may still be a whole number.
            qq5 = c / d
            If d = 1 Then
                s3 = c.ToString
            Else
                If c < 0 Then
                    s1 = "-"
                Else
                    s1 = ""
                End If

                s3 = s1 & "#" & Math.Abs(c).ToString & "/" & d.ToString & "#"
            End If

        Loop Until pp5 >= -9 And pp5 <= 9 And qq5 >= -9 And qq5 <= 9 And d <> 1

        s5 = "　傾きが正の数の直線の式を答えなさい。"
        s6 = "　傾きが負の数の直線の式を答えなさい。"
        s1 = "　２直線の交点の座標を答えなさい。"

        ' Orders the answers so that (1), the positive-slope question, always gets the
        ' positive-slope line, whichever line drew it.
        If a1 > 0 Then
            monkotas(11) = s4
            monkotas(12) = s7
        Else
            monkotas(11) = s7
            monkotas(12) = s4
        End If
        monkotas(13) = "(" & s2 & "," & s3 & ")"

        ss1 = 25
        ss2 = 28
        penX = New Pen(Color.Black, 1)
        'グラフ１
        penX.DashStyle = Drawing2D.DashStyle.Dot

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 1300, 600)
        g2.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' Endpoints are at math x = -10 and +10, with pixel y = 348 - 25·(slope·x + intercept);
        ' the origin is at (325, 348) and one unit is 25 pixels. The quotient is rounded when
        ' stored as Integer.
        xx(5) = 10 * a1 * 25 / a2 + 70 + ss2 + 250 - 25 * e
        xx(6) = (-10) * a1 * 25 / a2 + 70 + ss2 + 250 - 25 * e


        xx(7) = 10 * b * 25 / f + 70 + ss2 + 250 - 25 * e2
        xx(8) = (-10) * b * 25 / f + 70 + ss2 + 250 - 25 * e2
        g2.DrawLine(pen2b, 50 + ss1, xx(5), 50 + 500 + ss1, xx(6))
        g2.DrawLine(pen2b, 50 + ss1, xx(7), 50 + 500 + ss1, xx(8))

        ' Whites out the margins around the 500-pixel plot square after the lines are drawn, so
        ' steep lines are clipped to it. The grid, axes and labels are drawn afterwards so they
        ' are not erased.
        g2.FillRectangle(Brushes.White, 0, 0, 600, 70 + ss2 - 1)
        g2.FillRectangle(Brushes.White, 0, 0, 50 + ss1 - 1, 600)
        g2.FillRectangle(Brushes.White, 50 + 500 + ss1 + 1, 0, 600, 600)
        g2.FillRectangle(Brushes.White, 0, 70 + 500 + ss2 + 1, 600, 600)

        For i = 0 To 20
            g2.DrawLine(penX, 50 + ss1, 70 + i * 25 + ss2, 50 + 500 + ss1, 70 + i * 25 + ss2)
            g2.DrawLine(penX, 50 + ss1 + i * 25, 70 + ss2, 50 + i * 25 + ss1, 70 + 500 + ss2)
        Next

        g2.DrawLine(pen3b, 50 + ss1, 320 + ss2, 50 + 500 + ss1, 320 + ss2)
        g2.DrawLine(pen3b, 50 + ss1 + 250, 70 + ss2, 50 + 250 + ss1, 70 + 500 + ss2)

        g2.DrawString("5", fntg, Brushes.Black, 230 + 50 + ss1, 133 + 50 + ss2)
        g2.DrawString("-5", fntg, Brushes.Black, 220 + 50 + ss1, 383 + 50 + ss2)
        g2.DrawString("5", fntg, Brushes.Black, 365 + 50 + ss1, 274 + 50 + ss2)
        g2.DrawString("-5", fntg, Brushes.Black, 111 + 50 + ss1, 274 + 50 + ss2)
        g2.DrawString("O", fntg, Brushes.Black, 230 + 50 + ss1, 274 + 50 + ss2)

        g2.DrawString("x", fntge, Brushes.Black, 50 + 500 + 3 + ss1, 256 + 50 + ss2)
        g2.DrawString("y", fntge, Brushes.Black, 50 + 243 + ss1, 45 + ss2)


        ' Pastes img2 into the right part of img, beside the question text.
        g.DrawImage(img2, 700, -20, 600, 600)
        PictureBox1.Image = img

        mon0 = "　図のグラフについて，以下の問いに答えなさい。"
        gyou2(0 + 0, 0, "３．", 5)
        gyou2(20, 0, mon0, 30)
        gyou2(50, 50, "(1)", 5)
        gyou2(70, 50, s5, 22)
        gyou2(50, 200, "(2)", 5)
        gyou2(70, 200, s6, 22)
        gyou2(50, 350, "(3)", 5)
        gyou2(70, 350, s1, 22)
    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        '戻る
        Select Case monnum
            Case 1
                Form84.Close()
                Form84.Show()
            Case 2
                Form84.Close()
                Form84.Show()
                Form85.Close()
                Form85.Show()
                Form86.Close()
                Form86.Show()
            Case 3
                Form86.Close()
                Form86.Show()
                Form54.Close()
                Form54.Show()
        End Select

    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        '複数問表示
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox1.Width, PictureBox1.Height)
        Dim yyy As Integer
        ' Redraws the answers of the set recorded in monnum from monkotas: entries 1–5 for set 1,
        ' 6–10 for set 2, and 11–13 for set 3.
        Select Case monnum
            Case 1
                yyy = 3
                g3.DrawString("１．", fnt, Brushes.Black, 0, yyy)


                Call gyou23(50, yyy, "(1)" & monkotas(1) & "  " & monkotas(2), 30)
                Call gyou23(600, yyy, "(2)" & monkotas(3) & "  " & monkotas(4), 30)
                Call gyou23(50, yyy + 40, "(3)" & monkotas(5), 30)
            Case 2
                '２　１次関数
                yyy = 3
                g3.DrawString("２．", fnt, Brushes.Black, 0, yyy)

                Call gyou23(50, yyy, "(1)　直線ℓ " & monkotas(8) & "　　  直線m " & monkotas(7) & "  　　直線n " & monkotas(6), 40)
                Call gyou23(50, yyy + 40, "(2)  座標 " & monkotas(9), 30)
                Call gyou23(400, yyy + 43, "(3)  面積 " & monkotas(10), 30)
            Case 3
                yyy = 3
                g3.DrawString("３．", fnt, Brushes.Black, 0, yyy)

                Call gyou23(50, yyy, "(1) " & monkotas(11), 15)
                Call gyou23(350, yyy, "(2) " & monkotas(12), 15)
                Call gyou23(650, yyy, "(3) " & monkotas(13), 15)
        End Select
        PictureBox3.Image = img3
        PictureBox1.Image = img

    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        '一覧表
        Dim yyy As Integer

        Form82.Close()
        Form83.Close()
        Form82.Show()

        gc.FillRectangle(Brushes.White, 0, 0, 1300, 30 * 3 * 21 + 45)

        ' Each mon routine redraws the shared img, so each result is copied into gc immediately.
        ' The strips sit at y 0, 645 and 1290, each 650 pixels high, inside the 1935-pixel area
        ' cleared above; monnum ends at 3.
        yyy = 0
        mon1()
        gc.DrawImage(img, 3, yyy, 1300, 30 * 21 + 20)
        yyy = 30 * 21 + 4 + 11
        mon2()
        gc.DrawImage(img, 3, yyy, 1300, 30 * 21 + 20)
        yyy = 30 * 21 + 4 + 30 * 21 + 11 + 15
        mon3()
        gc.DrawImage(img, 3, yyy, 1300, 30 * 21 + 20)

        Form82.PictureBox1.Image = canvas
        Form83.Show()
    End Sub

    Private Sub Form81_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Closes each helper form so none stays open after this form.
        Form82.Close()
        Form83.Close()
        Form84.Close()
        Form85.Close()
        Form86.Close()
        Form54.Close()
    End Sub
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult

        'その結果によって処理を選択
        result = MessageBox.Show("クリックボードにコピーしますか？", "",
            MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
        'OKが押されたとき
        If result = DialogResult.Yes Then
            '- - - OKボタンが押されたときの処理 - - -
            Dim pic As PictureBox
            pic = PictureBox1
            ' クリップボードにコピーする
            If (pic.Image IsNot Nothing) Then
                ' True keeps the image on the clipboard after the program exits.
                Clipboard.SetDataObject(pic.Image, True)
                MessageBox.Show("クリックボードにコピーしました。")
            End If
            pic = Nothing
        End If
    End Sub
End Class
