' Generates and draws problem 3 of a worksheet, and wires the buttons that assemble all three
' problems onto one sheet, show answers, open solution forms and copy the picture. mon3 draws a
' random quadrilateral OABC on g2 and copies that image into g. It then computes the answer
' strings into monkotas(8) to (11) as reduced fractions written #num/den# and lays out the
' question text. Button8 calls mon1, mon2 and mon3 in turn and copies img onto canvas after each
' call, because the next call redraws img. The shared monnum records which problem was drawn last
' and steers Button7 and Button9.
Partial Public Class Form91
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a random problem from O(0,0), A, B and C on the x-axis and fills monkotas(8) to (11).
    ''' Each line equation is built as slope, then intercept, and each fraction is reduced by a
    ''' common-divisor search before it is written.
    ''' </summary>
    Public Sub mon3()
        Dim x, y, z, monkotas1, tmp1, tmp2, tmp3, tmp4, tmp5 As String, prbxx, prbxy As Integer
        Dim ax(10), ay(10), fb As Integer, fa As Integer, i1 As Integer, i2 As Integer, fb2 As Integer, fa2 As Integer
        x = ""
        tmp1 = ""
        x = ""
        tmp4 = ""
        tmp2 = ""
        ' Tells Button7 and Button9 that the answers and solution form now belong to problem 3.
        monnum = 3

        '消去
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 1300, 600)
        g2.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' Offsets for the drawing origin, kept at 0 here; once drawing is done, the same variables
        ' are reused to hold the reduced slope of AC.
        prbxx = 0 '例3から移動する
        prbxy = 0 '例3から移動する

        '座標系作成
        ax(0) = 0
        ay(0) = 0
        ' rnd.Next excludes its upper bound, so A has x 2 to 4 and y 5 to 8. B lies 3 to 5 right
        ' of A and 2 to 3 above it, and C lies 3 to 5 right of B on the x-axis, so x grows from O
        ' to A to B to C.
        ax(1) = rnd.Next(2, 5)
        ay(1) = rnd.Next(5, 9)
        y = "A(" + ax(1).ToString + "," + ay(1).ToString + ")"
        ' The grid scale is 25 pixels per unit with the origin at (100, 520); y is subtracted
        ' because screen y grows downward, and -4 centres the 8-pixel dot.
        g2.FillEllipse(Brushes.Black, 100 + prbxx + 25 * ax(1) - 4, 520 + prbxy - 25 * ay(1) - 4, 8, 8)
        g2.DrawString(y, fntg, Brushes.Black, 100 + prbxx + 25 * ax(1) - 4, 520 + prbxy - 25 * ay(1) - 4 + 10)
        ax(2) = ax(1) + rnd.Next(3, 6)
        ay(2) = ay(1) + rnd.Next(2, 4)
        z = "B(" + ax(2).ToString + "," + ay(2).ToString + ")"
        g2.FillEllipse(Brushes.Black, 100 + prbxx + 25 * ax(2) - 4, 520 + prbxy - 25 * ay(2) - 4, 8, 8)
        ' B's label goes above its point while A's and C's go below.
        g2.DrawString(z, fntg, Brushes.Black, 100 + prbxx + 25 * ax(2), 520 + prbxy - 25 * ay(2) - 4 - 10)
        ax(3) = ax(2) + rnd.Next(3, 6)
        ay(3) = 0
        monkotas1 = "C(" + ax(3).ToString + "," + ay(3).ToString + ")"
        g2.FillEllipse(Brushes.Black, 100 + prbxx + 25 * ax(3) - 4, 520 + prbxy - 25 * ay(3) - 4, 8, 8)
        g2.DrawString(monkotas1, fntg, Brushes.Black, 100 + prbxx + 25 * ax(3) - 4, 520 + prbxy - 25 * ay(3) - 4 + 10)
        g2.DrawLine(pen2b, 100 + prbxx + 25 * ax(0), 520 + prbxy - 25 * ay(0), 100 + prbxx + 25 * ax(1), 520 + prbxy - 25 * ay(1))
        g2.DrawLine(pen2b, 100 + prbxx + 25 * ax(1), 520 + prbxy - 25 * ay(1), 100 + prbxx + 25 * ax(2), 520 + prbxy - 25 * ay(2))
        g2.DrawLine(pen2b, 100 + prbxx + 25 * ax(2), 520 + prbxy - 25 * ay(2), 100 + prbxx + 25 * ax(3), 520 + prbxy - 25 * ay(3))

        ' The x-axis runs from 50 to 550 and the y-axis from 570 up to 170, crossing at the
        ' origin.
        g2.DrawLine(pen2b, 50 + prbxx, 520 + prbxy, 550 + prbxx, 520 + prbxy)
        g2.DrawLine(pen2b, 50 + prbxx + 50, 170 + prbxy, 100 + prbxx, 570 + prbxy)

        g2.DrawString("O", fntg, Brushes.Black, 82 + prbxx, 520 + prbxy)
        g2.DrawString("x", fntge, Brushes.Black, 553 + prbxx, 520 + prbxy - 12)
        g2.DrawString("y", fntge, Brushes.Black, 82 + prbxx + 8, 140 + prbxy)

        ' Places the finished diagram on the right part of the problem image.
        g.DrawImage(img2, 700, -20, 600, 600)

        '出題
        tmp1 = "　点Aと点Cを通る直線の式を求めなさい。"
        'y=ax+b----------
        'y=b/d*x+bcad/d=y=#bc>>ad #x
        'target b/d
        fb = ay(3) - ay(1)
        fa = ax(3) - ax(1)
        ' Moves any sign to the numerator so the denominator stays positive.
        If fa < 0 Then
            fb = -1 * fb
            fa = -1 * fa
        End If
        ' Finds the largest common divisor up to 100 by trial, with i1 staying 1 if none is
        ' larger; because i1 divides both, the division below is exact even though / gives a
        ' floating result.
        i1 = 1
        For i2 = 1 To 100
            If fb Mod i2 = 0 And fa Mod i2 = 0 Then
                i1 = i2
            End If
        Next
        fb = fb / i1
        fa = fa / i1
        ' A denominator of 1 prints an integer slope, with -1 shortened to -x; otherwise the
        ' fraction is written as #num/den# with its sign in front. The example gives y=-#3/4#x.
        If fa = 1 Then
            If fb = -1 Then
                monkotas(8) = "y=-x"
            Else
                monkotas(8) = "y=" + fb.ToString + "x"
            End If
        Else
            If fb < 0 Then
                tmp5 = "-"
            Else
                tmp5 = ""
            End If
            monkotas(8) = "y=" + tmp5 + "#" + Math.Abs(fb).ToString + "/" + fa.ToString + "#x"
        End If
        ' Keeps the slope text so question (2) can reuse it for the parallel line.
        tmp3 = monkotas(8)
        ' The reduced slope is kept in prbxx/prbxy for question (2); prbxx is negative here.
        prbxx = fb
        prbxy = fa
        'y=ax+b----------
        'y=b/d*x+bcad/d=y=#bc>>ad #x

        fb = -1 * fb * ax(3)
        fa = fa
        If fa < 0 Then
            fb = -1 * fb
            fa = -1 * fa
        End If
        i1 = 1
        For i2 = 1 To 100
            If fb Mod i2 = 0 And fa Mod i2 = 0 Then
                i1 = i2
            End If
        Next
        fb = fb / i1
        fa = fa / i1

        ' A zero intercept adds nothing, and a positive one gets an explicit plus sign.
        If fa = 1 Then
            Select Case fb
                Case Is < 0
                    monkotas(8) = monkotas(8) + fb.ToString
                Case 0
                    monkotas(8) = monkotas(8)
                Case Is > 0
                    monkotas(8) = monkotas(8) + "+" + fb.ToString
            End Select
        Else
            If fb < 0 Then
                tmp5 = "-"
            Else
                tmp5 = "+"
            End If
            monkotas(8) = monkotas(8) + tmp5 + "#" + Math.Abs(fb).ToString + "/" + fa.ToString + "#"

        End If

        tmp4 = "　点Aと点Cを通る直線に平行で点Bを通る直線の式を求め，x軸との交点の座標も求めなさい。"
        'y=ax+b----------
        'y=b/d*x+bcad/d=y=#bc>>ad #x
        'target b/d
        fb = ay(2) * prbxy - prbxx * ax(2)
        fa = prbxy
        If fa < 0 Then
            fb = -1 * fb
            fa = -1 * fa
        End If
        i1 = 1
        For i2 = 1 To 100
            If fb Mod i2 = 0 And fa Mod i2 = 0 Then
                i1 = i2
            End If
        Next
        fb = fb / i1
        fa = fa / i1
        If fa = 1 Then
            Select Case fb
                Case Is < 0
                    monkotas(9) = tmp3 + fb.ToString
                Case 0
                    monkotas(9) = tmp3
                Case Is > 0
                    monkotas(9) = tmp3 + "+" + fb.ToString
            End Select
        Else
            If fb < 0 Then
                tmp5 = "-"
            Else
                tmp5 = "+"
            End If
            monkotas(9) = tmp3 + tmp5 + "#" + Math.Abs(fb).ToString + "/" + fa.ToString + "#"
        End If
        'y=ax+b----------
        'y=b/d*x+bcad/d=y=#bc>>ad #x
        'target b/d

        fb = -1 * fb * prbxy
        fa = fa * prbxx
        If fa < 0 Then
            fb = -1 * fb
            fa = -1 * fa
        End If
        i1 = 1
        For i2 = 1 To 100
            If fb Mod i2 = 0 And fa Mod i2 = 0 Then
                i1 = i2
            End If
        Next
        fb = fb / i1
        fa = fa / i1
        If fa = 1 Then
            monkotas(10) = fb.ToString
        Else
            If fb < 0 Then
                tmp5 = "-"
            Else
                tmp5 = ""
            End If
            monkotas(10) = tmp5 + "#" + Math.Abs(fb).ToString + "/" + fa.ToString + "#"
        End If
        ' Wrapped as the point (x,0).
        monkotas(10) = "座標(" + monkotas(10) + ",0)"

        tmp2 = "　点Aを通り四角形ABCOの面積を二分する直線の式を求めなさい。"
        'y=ax+b----------
        'y=b/d*x+bcad/d=y=#bc>>ad #x
        'target b/d
        fb2 = fb
        fa2 = fa * 2
        ' Slope from A to that midpoint is -ay(1) over (midpoint x - ax(1)), with both scaled by
        ' fa2. The example gives -36/35; the divisor search runs to 200 here.
        fb = -1 * fa2 * ay(1)
        fa = fb2 - ax(1) * fa2
        If fa < 0 Then
            fb = -1 * fb
            fa = -1 * fa
        End If
        i1 = 1
        For i2 = 1 To 200
            If fb Mod i2 = 0 And fa Mod i2 = 0 Then
                i1 = i2
            End If
        Next
        fb = fb / i1
        fa = fa / i1
        If fa = 1 Then
            If fb = -1 Then
                monkotas(11) = "y=-x"
            Else
                monkotas(11) = "y=" + fb.ToString + "x"
            End If
        Else
            If fb < 0 Then
                tmp5 = "-"
            Else
                tmp5 = ""
            End If
            monkotas(11) = "y=" + tmp5 + "#" + Math.Abs(fb).ToString + "/" + fa.ToString + "#x"
        End If
        'y=ax+b----------
        'y=b/d*x+bcad/d=y=#bc>>ad #x
        fb = -1 * fb2 * fb

        fa = fa * fa2
        If fa < 0 Then
            fb = -1 * fb
            fa = -1 * fa
        End If
        i1 = 1
        For i2 = 1 To 100
            If fb Mod i2 = 0 And fa Mod i2 = 0 Then
                i1 = i2
            End If
        Next
        fb = fb / i1
        fa = fa / i1
        If fa = 1 Then
            Select Case fb
                Case Is < 0
                    monkotas(11) = monkotas(11) + fb.ToString
                Case 0
                    monkotas(11) = monkotas(11)
                Case Is > 0
                    monkotas(11) = monkotas(11) + "+" + fb.ToString
            End Select
        Else
            If fb < 0 Then
                tmp5 = "-"
            Else
                tmp5 = "+"
            End If
            monkotas(11) = monkotas(11) + tmp5 + "#" + Math.Abs(fb).ToString + "/" + fa.ToString + "#"
        End If

        ' Reassigning the image makes PictureBox1 show what was drawn into img.
        PictureBox1.Image = img

        ' x now holds the introduction that names the three generated points.
        x = "　図は，四角形ABCOが" + y + "," + z + "," + monkotas1 + ",原点を結んでできている。以下の問いに答えなさい。"
        ' Question texts go at fixed vertical positions 50, 200 and 390.
        gyou2(0, 0, "３．", 5)
        gyou2(20, 0, x, 47)
        gyou2(50, 50, "(1)", 5)
        gyou2(70, 50, tmp1, 22)
        gyou2(50, 200, "(2)", 5)
        gyou2(70, 200, tmp4, 22)
        gyou2(50, 390, "(3)", 5)
        gyou2(70, 390, tmp2, 22)
    End Sub




    ''' <summary>
    ''' Opens the solution form for the last problem drawn: Form94, Form95 or Form96 for monnum 1, 2
    ''' or 3.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Select Case monnum
            Case 1
                Form94.Close()
                Form94.Show()
            Case 2
                Form95.Close()
                Form95.Show()
            Case 3
                Form96.Close()
                Form96.Show()
        End Select
    End Sub

    ''' <summary>
    ''' Clears g3 and writes the stored answer strings of the current problem; case 3 reads
    ''' monkotas(8) to (11), which mon3 fills.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox1.Width, PictureBox1.Height)
        Dim ypos As Integer
        Select Case monnum
            Case 1
                ypos = -3
                g3.DrawString("１．", fnt, Brushes.Black, 0, ypos)
                gyou23(50, ypos, "(1)", 5)
                gyou23(90, ypos, "　" + monkotas(1), 37)
                gyou23(50, ypos + 80, "(2)" + monkotas(2), 39)
                gyou23(600, ypos + 80, "(3) 時間 " + monkotas(3) + "  距離 " + monkotas(4), 30)
            Case 2
                ypos = 3
                g3.DrawString("２．", fnt, Brushes.Black, 0, ypos)
                gyou23(50, ypos, "(1)", 5)
                gyou23(90, ypos, "　" + monkotas(5), 37)
                gyou23(50, ypos + 80, "(2) 式 " + monkotas(6) + "   時間 " + monkotas(7), 30)
            Case 3
                ypos = 3
                g3.DrawString("３．", fnt, Brushes.Black, 0, ypos)
                gyou23(50, ypos, "(1) 式 " + monkotas(8), 15)
                gyou23(350, ypos, "(2) 式 " + monkotas(9) + "    " + monkotas(10), 25)
                gyou23(50, ypos + 50, "(3) 式 " + monkotas(11), 15)

        End Select
        PictureBox3.Image = img3
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Each mon call redraws img, so img is copied onto canvas right after each call, in strips 645
    ''' pixels apart. mon3 runs last and leaves monnum at 3.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click

        Form92.Close()
        Form93.Close()

        Form92.Show()
        gc.FillRectangle(Brushes.White, 0, 0, 1300, 1935)
        Dim l As Integer = 0
        mon1()
        gc.DrawImage(img, 3, l, 1300, 650)
        l = 645
        mon2()
        gc.DrawImage(img, 3, l, 1300, 650)
        l = 645 + 645
        mon3()
        gc.DrawImage(img, 3, l, 1300, 650)
        Form92.PictureBox1.Image = canvas
        Form93.Show()
    End Sub

    ''' <summary>
    ''' Closing this form also closes every form it opens.
    ''' </summary>
    Private Sub Form91_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form92.Close()
        Form93.Close()
        Form94.Close()
        Form95.Close()
        Form96.Close()
    End Sub

    ''' <summary>
    ''' Asks before copying; True keeps the image on the clipboard after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick

        Dim ret As DialogResult =
        MessageBox.Show("クリックボードにコピーしますか？",
                        "",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Information)

        If ret = DialogResult.Yes Then
            With PictureBox1
                If Not (.Image Is Nothing) Then
                    Clipboard.SetDataObject(.Image, True)
                    MessageBox.Show("クリックボードにコピーしました。")
                End If
            End With

        End If
    End Sub

End Class
