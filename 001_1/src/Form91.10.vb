' Generates random graph word problems and draws them on a Windows form. mon1 draws a
' distance–time graph in which A walks at a constant speed while B starts late, stops, then goes
' on. mon2 draws a speed–time graph in which B accelerates and then cruises while A keeps one
' speed. Each draws through g2 with the origin at (50, 550) and 5 px per minute, copies img2 onto
' g at x = 700, shows img in PictureBox1, writes answers to monkotas and lays out question text
' with gyou2. Fractions are reduced by a common-divisor search up to 200 and written as
' "#numerator/denominator#". The helper methods draw right-angle marks, rotate 3D points, find
' perpendicular points and plot a y = a1/x curve.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Partial Public Class Form91
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Draws a right-angle mark at the vertex (fx2, fy2). P lies 20 px along the ray to (fx1, fy1)
    ''' and Q lies 20 px along the ray to (fx3, fy3). The corner P + Q − vertex closes a small
    ''' parallelogram, and the two strokes go to g4 with pen1b.
    ''' </summary>
    Sub G4rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, _
          ByVal fx3 As Integer, ByVal fy3 As Integer)


        Dim a1, a2, a3, a4, ann, hi As Integer
        ann = 20
        ' The angles are stored as Integer, so they round to whole degrees. Example: vertex (0,0)
        ' with arms to (10,0) and (0,10) gives a1 = 0 and a2 = 90, so P = (20,0), Q = (0,20) and
        ' the corner is (20,20).
        a1 = Math.Atan2((fy1 - fy2), (fx1 - fx2)) * 180 / Math.PI
        a2 = Math.Atan2((fy3 - fy2), (fx3 - fx2)) * 180 / Math.PI

        a3 = fx2 + ann * Math.Cos(a1 / 180 * Math.PI)

        a4 = fy2 + ann * Math.Sin(a1 / 180 * Math.PI)

        hi = fx2 + ann * Math.Cos(a2 / 180 * Math.PI)

        Dim b1, b2, b3 As Integer
        b1 = fy2 + ann * Math.Sin(a2 / 180 * Math.PI)
        b2 = a3 + hi - fx2 'センターだからｘ２ｙ２にする
        b3 = a4 + b1 - fy2


        g4.DrawLine(pen1b, a3, a4, b2, b3)
        g4.DrawLine(pen1b, hi, b1, b2, b3)

    End Sub
    ''' <summary>
    ''' Uses the same construction as G4rkaku3, but the strokes go to g instead of g4.
    ''' </summary>
    Sub rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, _
      ByVal fx3 As Integer, ByVal fy3 As Integer)

        '角を書く

        Dim a1, a2, a3, a4, ann, hi As Integer
        ann = 20

        a1 = Math.Atan2((fy1 - fy2), (fx1 - fx2)) * 180 / Math.PI 'cが答え
        a2 = Math.Atan2((fy3 - fy2), (fx3 - fx2)) * 180 / Math.PI 'cが答え

        a3 = fx2 + ann * Math.Cos(a1 / 180 * Math.PI)

        a4 = fy2 + ann * Math.Sin(a1 / 180 * Math.PI)

        hi = fx2 + ann * Math.Cos(a2 / 180 * Math.PI)

        Dim b1, b2, b3 As Integer
        b1 = fy2 + ann * Math.Sin(a2 / 180 * Math.PI)
        b2 = a3 + hi - fx2
        b3 = a4 + b1 - fy2


        g.DrawLine(pen1b, a3, a4, b2, b3)
        g.DrawLine(pen1b, hi, b1, b2, b3)

    End Sub
    ''' <summary>
    ''' Performs the same construction and draws on the same target, g4, as G4rkaku3.
    ''' </summary>
    Sub Grkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, _
      ByVal fx3 As Integer, ByVal fy3 As Integer)

        '角を書く

        Dim a1, a2, a3, a4, ann, hi As Integer
        ann = 20

        a1 = Math.Atan2((fy1 - fy2), (fx1 - fx2)) * 180 / Math.PI 'cが答え
        a2 = Math.Atan2((fy3 - fy2), (fx3 - fx2)) * 180 / Math.PI 'cが答え

        a3 = fx2 + ann * Math.Cos(a1 / 180 * Math.PI)

        a4 = fy2 + ann * Math.Sin(a1 / 180 * Math.PI)

        hi = fx2 + ann * Math.Cos(a2 / 180 * Math.PI)

        Dim b1, b2, b3 As Integer
        b1 = fy2 + ann * Math.Sin(a2 / 180 * Math.PI)
        b2 = a3 + hi - fx2
        b3 = a4 + b1 - fy2


        g4.DrawLine(pen1b, a3, a4, b2, b3)
        g4.DrawLine(pen1b, hi, b1, b2, b3)

    End Sub
    ''' <summary>
    ''' Rotates (xx, yy, zz) by an degrees about the line through (xx0, yy0) that runs parallel to
    ''' Z. zz0 is never read because z does not change. The result sits at indices 1–3 of a
    ''' four-slot array, index 0 is left at 0, and each coordinate is rounded to Integer.
    ''' </summary>
    Function zturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer,
        ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()

        'Z軸回転
        Dim x2, y2, z2 As Integer
        Dim x(3) As Integer

        ' Example: centre (0,0), point (10,0) and an = 90 give x2 = 0 and y2 = 10 once the tiny
        ' cosine term rounds away.
        x2 = xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180) - (yy - yy0) * Math.Sin(an * Math.PI / 180)
        y2 = yy0 + (xx - xx0) * Math.Sin(an * Math.PI / 180) + (yy - yy0) * Math.Cos(an * Math.PI / 180)
        z2 = zz

        x(1) = x2
        x(2) = y2
        x(3) = z2

        Return x

    End Function
    ''' <summary>
    ''' Rotates about the line parallel to X through (yy0, zz0). x passes through unchanged, and the
    ''' result uses the same index 1–3 layout as zturn.
    ''' </summary>
    Function xturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer,
        ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()

        'X軸回転
        Dim x2, y2, z2 As Integer
        Dim x(3) As Integer
        y2 = yy0 + (yy - yy0) * Math.Cos(an * Math.PI / 180) - (zz - zz0) * Math.Sin(an * Math.PI / 180)
        z2 = zz0 + (yy - yy0) * Math.Sin(an * Math.PI / 180) + (zz - zz0) * Math.Cos(an * Math.PI / 180)
        x2 = xx

        x(1) = x2
        x(2) = y2
        x(3) = z2
        Return x
    End Function
    ''' <summary>
    ''' Rotates about the line parallel to Y. The sine terms have the opposite signs to xturn, so a
    ''' positive an turns +z toward +x.
    ''' </summary>
    Function yturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer,
        ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()

        'Y軸回転
        Dim x2, y2, z2 As Integer
        Dim x(3) As Integer
        x2 = xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180) + (zz - zz0) * Math.Sin(an * Math.PI / 180)
        z2 = zz0 - (xx - xx0) * Math.Sin(an * Math.PI / 180) + (zz - zz0) * Math.Cos(an * Math.PI / 180)
        y2 = yy

        x(1) = x2
        x(2) = y2
        x(3) = z2
        Return x
    End Function
    '３次元回転
    Function Turn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer,
        ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal a1 As Integer, ByVal a2 As Integer, ByVal a3 As Integer) As Integer()

        Dim xo, xo1, xo2 As Integer()
        ReDim xo(3), xo1(3), xo2(3)

        ' Applies the rotations in the order Z by a3, then X by a1, then Y by a2, each taking the
        ' previous result. 3D rotations do not commute, so reordering these calls changes the
        ' final point. Rounding to Integer happens after every step.
        xo = zturn(xx0, yy0, zz0, xx, yy, zz, a3)
        xo1 = xturn(xx0, yy0, zz0, xo(1), xo(2), xo(3), a1)
        xo2 = yturn(xx0, yy0, zz0, xo1(1), xo1(2), xo1(3), a2)
        Return xo2
    End Function

    ''' <summary>
    ''' Returns, at indices 1 and 2, the foot of the perpendicular from (x3, y3) onto the line
    ''' through (x1, y1) and (x2, y2). x comes from the projection, and y is then read off the line
    ''' at that x, so x1 must differ from x2.
    ''' </summary>
    Function Tkten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, _
        ByVal x3 As Integer, ByVal y3 As Integer) As Integer()
        Dim z1(2) As Integer
        Dim hantei, hu As Integer

        ' With dx = x2 − x1 and dy = y2 − y1, this is x3·dx² + x1·dy² + (y3 − y1)·dx·dy. Dividing
        ' it by dx² + dy² gives the x of the projected point.
        hantei = (y3 - y1) * (x2 - x1) * (y2 - y1) + x3 * (x2 - x1) * (x2 - x1) + x1 * (y2 - y1) * (y2 - y1)
        hu = (y2 - y1) * (y2 - y1) + (x2 - x1) * (x2 - x1)

        Dim t1 As Integer
        ' t1 is rounded before it is used for y. Example: A(0,0), B(10,10), C(0,10) give hantei
        ' 1000 and hu 200, so t1 = 5, then t2 = 10·5/10 = 5, a foot at (5,5).
        t1 = hantei / hu

        hantei = (y2 - y1) * (t1 - x1) + y1 * (x2 - x1)
        hu = x2 - x1

        Dim t2 As Integer
        t2 = hantei / hu

        z1(1) = t1 : z1(2) = t2
        Tkten = z1

    End Function
    ''' <summary>
    ''' Returns a second point on the perpendicular through (cx, cy), at indices 1 and 2. For a
    ''' vertical line this point is 100 px right of the centre. Otherwise it uses whichever of x1 or x2
    ''' differs from cx, and y1 must differ from y2.
    ''' </summary>
    Function Suisen(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, _
                   ByVal cx As Integer, ByVal cy As Integer) As Integer()
        Dim s1(2) As Integer


        Dim sx, sy As Integer


        If x1 = x2 Then
            sx = cx + 100
            sy = cy
        Else


            ' The perpendicular slope is (x1 − x2)/(y2 − y1). Choosing an x that differs from cx
            ' keeps the step from the centre nonzero. Example: the line (0,0)–(10,10) with centre
            ' (5,5) gives sx = 0 and sy = (−10)(−5)/10 + 5 = 10.
            If x1 = cx Then      'ｘ２.y２が答え
                sx = x2
                sy = (x1 - x2) * (x2 - cx) / (y2 - y1) + cy

            Else                'ｘ１,y１が答え
                sx = x1
                sy = (x1 - x2) * (x1 - cx) / (y2 - y1) + cy

            End If

        End If

        s1(1) = sx
        s1(2) = sy
        Suisen = s1

    End Function

    ''' <summary>
    ''' Plots y = a1/x on g2 in 50 px units from the origin (50 + xx, 570 + yy). The 22 samples run
    ''' from x = 11 down to x = 0.1 and are packed closer near zero, where the curve climbs fastest.
    ''' </summary>
    Sub graphwrite(ByVal xx As Integer, ByVal yy As Integer, ByVal a1 As Single)

        Dim dx As Integer = 50 + xx
        Dim dy As Integer = 570 + yy
        Dim pen1a As Pen = New Pen(Brushes.Black, 2)
        Dim nn As Integer = 50

        Dim makey1, makey11, makey2, makey21, makey3, makey31, makey4, makey41, makey5, makey51, makey6, makey61, makey7, makey71 As Point
        Dim makey8, makey81, makey9, makey91, makey10, makey101, makey11a, makey111 As Point

        ' Each point is (nn·k + dx, dy − a1·nn/k). With a1 = 6 and k = 3 it lies 150 px right of
        ' and 100 px above the origin, and the coordinates round to Integer when the Point is
        ' built.
        makey1 = New Point(nn * 11 + dx, dy - a1 * nn / 11)
        makey11 = New Point(nn * 10 + dx, dy - a1 * nn / 10)
        makey2 = New Point(nn * 9 + dx, dy - a1 * nn / 9)
        makey21 = New Point(nn * 8 + dx, dy - a1 * nn / 8)
        makey3 = New Point(nn * 7 + dx, dy - a1 * nn / 7)
        makey31 = New Point(nn * 6 + dx, dy - a1 * nn / 6)
        makey4 = New Point(nn * 5 + dx, dy - a1 * nn / 5)
        makey41 = New Point(nn * 4 + dx, dy - a1 * nn / 4)
        makey5 = New Point(nn * 3.6 + dx, dy - a1 * nn / 3.6)
        makey51 = New Point(nn * 3.3 + dx, dy - a1 * nn / 3.3)
        makey6 = New Point(nn * 3 + dx, dy - a1 * nn / 3)
        makey61 = New Point(nn * 2.6 + dx, dy - a1 * nn / 2.6)
        makey7 = New Point(nn * 2.3 + dx, dy - a1 * nn / 2.3)
        makey71 = New Point(nn * 2 + dx, dy - a1 * nn / 2)

        makey8 = New Point(nn * 1.6 + dx, dy - a1 * nn / 1.6)
        makey81 = New Point(nn * 1.3 + dx, dy - a1 * nn / 1.3)
        makey9 = New Point(nn * 1 + dx, dy - a1 * nn / 1)
        makey91 = New Point(nn * 0.8 + dx, dy - a1 * nn / 0.8)
        makey10 = New Point(nn * 0.6 + dx, dy - a1 * nn / 0.6)
        makey101 = New Point(nn * 0.4 + dx, dy - a1 * nn / 0.4)
        makey11a = New Point(nn * 0.2 + dx, dy - a1 * nn / 0.2)
        makey111 = New Point(nn * 0.1 + dx, dy - a1 * nn / 0.1)

        Dim pointd() As Point = {makey1, makey11, makey2, makey21, makey3, makey31, makey4, makey41, makey5, makey51,
            makey6, makey61, makey7, makey71, makey8, makey81, makey9, makey91, makey10, makey101, makey11a, makey111}

        ' With tension 0.9, DrawCurve fits a cardinal spline through the points in array order.
        g2.DrawCurve(pen1a, pointd, 0.9)

        ' Samples near x = 0.1 land far above the plot, so these white fills cover everything
        ' right of, above and below the plot area. They must run after DrawCurve.
        g2.FillRectangle(Brushes.White, 550 + xx + 3, 0, 600, 600)       '白を描く
        g2.FillRectangle(Brushes.White, 0, 0, 600, 70 + yy)       '白を描く
        g2.FillRectangle(Brushes.White, 0, 570 + yy + 3, 600, 600)       '白を描く


    End Sub

    ''' <summary>
    ''' Each click draws new random values, so problem 1 is regenerated every time.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click


        mon1()

    End Sub
    ''' <summary>
    ''' Builds problem 1. It stores B's movement, B's two line equations and the time and distance
    ''' of the third meeting in monkotas(1)–monkotas(4).
    ''' </summary>
    Sub mon1()

        Dim x() As Integer
        ReDim x(5)
        Dim y() As Integer
        ReDim y(5)

        Dim hyo As Integer
        Dim kotae As String
        Dim mon, mon2, mon3, kot, kot2, kot3 As String
        Dim ty As String
        Dim bunbo As Integer
        Dim bunsi As Integer
        Dim x12, y12 As Integer
        Dim x1, x2, y1, y2 As Integer
        Dim pen1a As Pen = New Pen(Color.Black, 1) 'ペンの色と太さはここで指定する
        pen1a.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot

        ' monnum records which problem is on screen: 1 here and 2 in mon2.
        monnum = 1

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)       '白を描く
        PictureBox3.Image = CType(img3, Image)

        g.FillRectangle(Brushes.White, 0, 0, 1300, 600)

        ' Redraws the whole graph on each pass until A is past B's stop position when the stop
        ' ends. That forces A to overtake the stopped B, and B then passes A again.
        Do

            g2.FillRectangle(Brushes.White, 0, 0, 600, 600) 'Imgを白で塗る

            ' In the grid, the labels set 1 minute to 5 px and 1 km to 40 px, so 100 m is 4 px.
            For i = 0 To 25           'グラフの線を引く
                g2.DrawLine(pen1a, 50, 50 + i * 20, 550 + 25, 50 + i * 20)

            Next

            For i = 0 To 21           'グラフの線を引く
                g2.DrawLine(pen1a, 50 + i * 25, 50, 50 + i * 25, 550)
            Next
            '文字を書く
            For i = 1 To 10

                g2.DrawString((i * 10).ToString, fntt, Brushes.Black, 50 + i * 50 - 10, 550)
            Next
            g2.DrawString("(分)", fntt, Brushes.Black, 550 + 15, 550)

            For i = 1 To 12

                If i < 10 Then
                    g2.DrawString(i.ToString, fntt, Brushes.Black, 36, 550 - i * 40 - 10)
                Else
                    g2.DrawString(i.ToString, fntt, Brushes.Black, 28, 550 - i * 40 - 10)
                End If

            Next
            g2.DrawString("(km)", fntt, Brushes.Black, 50 - 15, 50 - 15)

            ' A's speed x2 is 80, 90 or 100 m/min, because Next excludes its upper bound. At 100
            ' minutes A is at x2·100 m, which is x2·4 px above the axis.
            x2 = rnd.Next(8, 11) * 10 : g2.DrawLine(pen1b, 50, 550, 550, 550 - x2 * 4) : g2.DrawString("A", fntt, Brushes.Black, 550, 550 - x2 * 4 - 10)


            ' B starts at 5, 10 or 15 minutes and stops at x(2), 20–35 minutes later. y(2) is A's
            ' distance at x(2) plus 500–2000 m, rounded to a multiple of 500, so B is ahead of A
            ' when it stops.
            x(1) = rnd.Next(1, 4) * 5 : y(1) = 0
            x(2) = x(1) + rnd.Next(4, 8) * 5 : y(2) = (x2 * x(2) + rnd.Next(1, 5) * 500) / 500 : y(2) = y(2) * 500

            ' y1 is the stop position in units of 100 m, which puts it y1·4 px above the axis.
            y1 = y(2) / 100

            kot2 = "     " + x(1).ToString + y(0).ToString + x(2).ToString + "," + y(2).ToString
            g2.DrawLine(pen1b, 50 + x(1) * 5, 550, 50 + x(2) * 5, 550 - y1 * 4)

            ' B rests for 15–25 minutes. y2 is A's distance at x(3) in the same 100 m units as y1,
            ' for the loop test.
            x(3) = x(2) + rnd.Next(3, 6) * 5

            y2 = x2 * x(3) / 100
            g2.DrawLine(pen1b, 50 + x(2) * 5, 550 - y1 * 4, 50 + x(3) * 5, 550 - y1 * 4)

            ' y(4) counts the 500 m steps by which B ends ahead of A at 100 minutes. The bound
            ' keeps the end point within the 12 km axis; for example, x2 = 80 allows 1–4 steps, at
            ' most 10 km.
            y(4) = rnd.Next(1, 12 - (x2 * 0.1) + 1)

            kot3 = "     " + y(4).ToString
            g2.DrawLine(pen1b, 50 + x(3) * 5, 550 - y1 * 4, 550, 550 - x2 * 4 - y(4) * 20) : g2.DrawString("B", fntt, Brushes.Black, 550, 550 - x2 * 4 - y(4) * 20 - 10)
        Loop Until y2 > y1

        ' The first-leg speed is the stop distance over the minutes moved. Example: x2 = 80, x(1)
        ' = 10, x(2) = 30 and 500 m extra give y(2) = 3000, so the speed is 3000/20 = 150.
        hyo = y1 * 100 : ty = (x(2) - x(1)).ToString

        bunsi = hyo : bunbo = ty
        Dim atto As Integer
        atto = 1
        ' atto ends as the largest i up to 200 that divides both numbers, which is their greatest
        ' common divisor whenever that divisor is at most 200.
        For i As Integer = 1 To 200
            If bunsi Mod i = 0 And bunbo Mod i = 0 Then
                atto = i
            End If
        Next
        bunsi = bunsi / atto : bunbo = bunbo / atto

        If bunbo = 1 Then

            mon = bunsi.ToString
        Else
            mon = "#" + bunsi.ToString + "/" + bunbo.ToString + "#"

        End If
        ' The first leg's constant term is speed·x(1), because B is at 0 m at minute x(1). In the
        ' example this gives y=150x-1500.
        bunsi = bunsi * x(1) : bunbo = bunbo
        atto = 1
        For i As Integer = 1 To 200
            If bunsi Mod i = 0 And bunbo Mod i = 0 Then
                atto = i
            End If
        Next

        bunsi = bunsi / atto : bunbo = bunbo / atto

        If bunbo = 1 Then

            kot = "y=" + mon + "x-" + bunsi.ToString
        Else
            kot = "y=" + mon + "x-#" + bunsi.ToString + "/" + bunbo.ToString + "#"
        End If

        kot2 = "y=" & (y1 * 100)


        ' The third-leg speed is B's final distance, x2·100 + y(4)·500, minus the stop distance,
        ' over the 100 − x(3) remaining minutes.
        bunsi = x2 * 100 + (y(4) * 500) - (y1 * 100) : bunbo = 100 - x(3)
        atto = 1
        For i As Integer = 1 To 200
            If bunsi Mod i = 0 And bunbo Mod i = 0 Then
                atto = i
            End If
        Next

        bunsi = bunsi / atto : bunbo = bunbo / atto

        If bunbo = 1 Then

            mon2 = bunsi.ToString
        Else
            mon2 = "#" + bunsi.ToString + "/" + bunbo.ToString + "#"

        End If
        ' x12/y12 keep this reduced speed for the meeting formula.
        x12 = bunsi : y12 = bunbo

        ' The constant term is speed·x(3) − stop distance over the same denominator, so the line
        ' passes through (x(3), y1·100).
        bunsi = bunsi * x(3) - (y1 * 100 * bunbo) : bunbo = bunbo
        atto = 1
        For i As Integer = 1 To 200
            If bunsi Mod i = 0 And bunbo Mod i = 0 Then
                atto = i
            End If
        Next

        ' x1/y1 are reused to hold the third leg's constant term. After this line y1 is no longer
        ' the stop distance, and the meeting formulas below depend on the new meaning.
        bunsi = bunsi / atto : bunbo = bunbo / atto : x1 = -1 * bunsi : y1 = bunbo
        If bunbo = 1 Then

            kot3 = "y=" + mon2 + "x-" + bunsi.ToString
        Else
            kot3 = "y=" + mon2 + "x-#" + bunsi.ToString + "/" + bunbo.ToString + "#"
        End If

        kotae = "　Bさんの進み方を，出発した時間，速さ，静止した時間で説明しなさい。"
        monkotas(1) = "Bさんは，Aさんが出発して" + x(1).ToString + "分後に，分速" + mon + "@m@で進み，その後" + (x(3) - x(2)).ToString + "分静止してから，分速" + mon2 + "@m@で進んだ。"

        mon2 = "　Bさんの時間と距離の関係を，距離y@m@，時間x分として，xの変域が" + x(1).ToString + "≦x≦" + x(2).ToString + "と" + x(3).ToString + "≦x≦100のときの式をそれぞれ答えなさい。"
        monkotas(2) = kot + " と " + kot3


        mon3 = "　AさんとBさんが出発してから3回目に出会った時間と距離を求めなさい。"
        ' Solving x2·t = (x12/y12)·t + x1/y1 gives t = x1·y12 / (y1·(x2·y12 − x12)), and the sign
        ' flip keeps the denominator positive. Example: x2 = 80, speed 100 and constant −1500 give
        ' −1500/−20, which is 75 minutes.
        bunsi = x1 * y12 : bunbo = y1 * (x2 * y12 - x12)
        If bunbo < 0 Then
            bunbo = -1 * bunbo : bunsi = -1 * bunsi

        End If

        atto = 1
        For i As Integer = 1 To 200
            If bunsi Mod i = 0 And bunbo Mod i = 0 Then
                atto = i
            End If
        Next

        bunsi = bunsi / atto : bunbo = bunbo / atto

        If bunbo = 1 Then
            monkotas(3) = bunsi.ToString + "分"
        Else
            monkotas(3) = "#" + bunsi.ToString + "/" + bunbo.ToString + "#" + "分"
        End If

        ' The meeting distance is A's x2·t, so the numerator gains a factor of x2. In the example
        ' this is 80·75 = 6000 m.
        bunsi = x1 * x2 * y12 : bunbo = y1 * (x2 * y12 - x12)
        If bunbo < 0 Then
            bunbo = -1 * bunbo : bunsi = -1 * bunsi

        End If

        atto = 1
        For i As Integer = 1 To 200
            If bunsi Mod i = 0 And bunbo Mod i = 0 Then
                atto = i
            End If
        Next

        bunsi = bunsi / atto : bunbo = bunbo / atto

        If bunbo = 1 Then
            monkotas(4) = bunsi.ToString + "@m@"
        Else
            monkotas(4) = "#" + bunsi.ToString + "/" + bunbo.ToString + "#" + "@m@"
        End If



        g.DrawImage(img2, 700, 0, 600, 600)
        PictureBox1.Image = CType(img, Image)
        mon = "　図のグラフは，AさんとBさんが同じ道を進んだとき，Aさんが出発した時間を基準として，AさんとBさんの時間と距離の関係を表したものである。以下の問いに答えなさい。"
        ' Lays out the question text with gyou2 in order: the heading, the lead paragraph, then
        ' parts (1)–(3) at y offsets 160, 280 and 440.
        gyou2(0, 0, "１．", 5)
        gyou2(20, 0, mon, 21 + 2 + 2)
        gyou2(50, 0 + 160, "(1)", 5)
        gyou2(50 + 20, 0 + 160, kotae, 23)
        gyou2(50, 0 + 280, "(2)", 5)
        gyou2(50 + 20, 0 + 280, mon2, 23)
        gyou2(50, 0 + 440, "(3)", 5)
        gyou2(50 + 20, 0 + 440, mon3, 23)

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click

        mon2()

    End Sub
    ''' <summary>
    ''' Builds problem 2. It stores B's description, B's distance formula and the catch-up time in
    ''' monkotas(5)–monkotas(7).
    ''' </summary>
    Sub mon2()
        Dim x() As Integer
        ReDim x(5)
        Dim y() As Integer
        ReDim y(5)

        Dim kotae As String
        Dim mon, mon3 As String
        Dim bunbo As Integer
        Dim bunsi As Integer
        Dim y1 As Integer
        Dim pen1a As Pen = New Pen(Color.Black, 1) 'ペンの色と太さはここで指定する
        pen1a.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
        monnum = 2
' Jump target: the whole problem is regenerated from here whenever the catch-up time falls outside
' the graph.
Lend2:


        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)       '白を描く
        PictureBox3.Image = CType(img3, Image)

        g.FillRectangle(Brushes.White, 0, 0, 1300, 600)
        g2.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' The grid spans y = 150 to 550. The labels set 40 px to 20 m/min, so 1 m/min is 2 px.
        For i = 5 To 25          'グラフの線を引く
            g2.DrawLine(pen1a, 50, 50 + i * 20, 550 + 25, 50 + i * 20)

        Next

        For i = 0 To 21           'グラフの線を引く
            g2.DrawLine(pen1a, 50 + i * 25, 150, 50 + i * 25, 550)

        Next

        For i = 1 To 10

            g2.DrawString((i * 10).ToString, fntt, Brushes.Black, 50 + i * 50 - 10, 550)
        Next
        g2.DrawString("(分)", fntt, Brushes.Black, 550 + 15, 550)

        For i = 1 To 10

            If i < 5 Then
                g2.DrawString((i * 20).ToString, fntt, Brushes.Black, 28, 550 - i * 40 - 10)
            Else
                g2.DrawString((i * 20).ToString, fntt, Brushes.Black, 20, 550 - i * 40 - 10)
            End If

        Next
        g2.DrawString("(m/分)", fntt, Brushes.Black, 50, 150 - 17)

        x(1) = 0 : y(1) = 0
        ' Acceleration lasts until x(2), which is 15–30 minutes, and y1 is 75–100. Drawn at y1·4
        ' px, y1 stands for a top speed of 2·y1 m/min.
        x(2) = rnd.Next(3, 7) * 5 : y(2) = rnd.Next(15, 21) * 500
        y1 = y(2) / 100
        g2.DrawLine(pen1b, 50 + x(1) * 5, 550, 50 + x(2) * 5, 550 - y1 * 4)
        x(3) = 100
        g2.DrawLine(pen1b, 50 + x(2) * 5, 550 - y1 * 4, 50 + x(3) * 5, 550 - y1 * 4) : g2.DrawString("B", fntt, Brushes.Black, 50 + x(3) * 5, 550 - y1 * 4 - 10)

        ' A's speed doo, set below as y(4)·2 m/min, falls at roughly 70–88% of B's top speed.
        y(4) = y1 * rnd.Next(35, 45) / 50
        g2.DrawLine(pen1b, 50, 550 - y(4) * 4, 550, 550 - y(4) * 4) : g2.DrawString("A", fntt, Brushes.Black, 550, 550 - y(4) * 4 - 10)

        Dim doo As Integer
        doo = y(4) * 2  'Aのかいたグラフの場合が適当でない場合はもう一度やり直し

        kotae = "　Bさんの進み方を，時間，速さを用いて説明しなさい。"
        monkotas(5) = "Bさんは，速さ0から時間に比例して速さを増加させ，" + x(2).ToString + "分後分速" + (y1 * 2).ToString + "@m@まで加速(等加速度運動)した。その後分速" + (y1 * 2).ToString + "@m@の速さ(等速運動)で進んだ。"

        mon3 = "　Bさんの進んだ距離をy@m@，時間をt分として，yをtの式で表しなさい。ただし，tの変域はt≧" + x(2).ToString + "とする。また，BさんがAさんに追いついた時間を求めなさい。"
        ' Taking the area under the speed graph, the triangle gives y1·x(2) by minute x(2) and
        ' then 2·y1 is added each minute.
        monkotas(6) = "y=" + (y1 * 2).ToString + "t-" + (y1 * x(2)).ToString

        ' Catch-up happens where doo·t = 2·y1·t − y1·x(2). Example: x(2) = 20, y1 = 80 and a
        ' random 40 give doo = 128, so −1600/−32 gives 50 minutes.
        bunsi = -1 * y1 * x(2) : bunbo = doo - (y1 * 2)

        If bunbo < 0 Then
            bunbo = -1 * bunbo : bunsi = -1 * bunsi

        End If

        Dim atto As Integer

        atto = 1
        For i As Integer = 1 To 200
            If bunsi Mod i = 0 And bunbo Mod i = 0 Then
                atto = i
            End If
        Next

        bunsi = bunsi / atto : bunbo = bunbo / atto

        If bunbo = 1 Then
            monkotas(7) = bunsi.ToString + "分"
        Else
            monkotas(7) = "#" + bunsi.ToString + "/" + bunbo.ToString + "#" + "分"
        End If

        ' A time of 100 minutes or more, or at or before x(1) = 0, restarts at Lend2, where the
        ' graph is cleared and redrawn.
        If bunsi / bunbo >= 100 OrElse bunsi / bunbo <= x(1) Then GoTo Lend2
        g.DrawImage(img2, 700, 0 - 30, 600, 600)
        PictureBox1.Image = CType(img, Image)
        mon = "　図のグラフは，AさんとBさんが同じ道を進んだときの，AさんとBさんの時間と速さの関係を表したもので，Aさんの速さは分速" + doo.ToString + "@m@であった。以下の問いに答えなさい。"
        gyou2(0, 0, "２．", 5)
        gyou2(20, 0, mon, 21 + 25)
        gyou2(50, 0 + 90, "(1)", 5)
        gyou2(50 + 20, 0 + 90, kotae, 22)
        gyou2(50, 0 + 250, "(2)", 5)
        gyou2(50 + 20, 0 + 250, mon3, 22)

    End Sub


    ''' <summary>
    ''' Button3 runs mon3 in the same way that Button1 and Button2 run mon1 and mon2.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click

        mon3()

    End Sub

End Class
