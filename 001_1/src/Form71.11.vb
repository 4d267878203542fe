' Builds worksheets of linear-function problems and holds the geometry helpers used when drawing
' figures. The first two button handlers clear both images and draw random integers from rnd until
' they have four problems whose answers all differ. They store each answer string in monkotas
' (slots 1 to 4 for integer coefficients, 5 to 8 for fractional ones), set monnum to the set just
' made, and write the question text with gyou2. The helpers stand alone: three draw a 20-pixel
' corner mark at a vertex, four rotate an integer 3D point about a centre, and two build
' perpendiculars. Each helper rounds with CInt wherever it computes a coordinate, so results are
' whole pixels.
Partial Public Class Form71
    Inherits System.Windows.Forms.Form

    '純粋な乱数オブジェクト


    '------------------------
    '大きさの設定
    Public Sub G4rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        ' Draws a corner mark at vertex (fx2, fy2) between the rays towards (fx1, fy1) and (fx3,
        ' fy3). It takes a point 20 pixels along each ray, finds the fourth corner of the
        ' parallelogram those points span with the vertex, and joins both points to that corner;
        ' for perpendicular rays the mark is a small square.
        Dim r0 As Integer
        Dim fkaku1 As Integer
        Dim fkaku2 As Integer
        Dim fx As Integer
        Dim fy As Integer
        Dim fx20 As Integer
        Dim fy20 As Integer

        r0 = 20
        ' Ray directions are rounded to whole degrees before use, so the marked points can sit up
        ' to half a degree off the true rays. Example: vertex (100,100), (fx1,fy1)=(200,100) and
        ' (fx3,fy3)=(100,0) give fkaku1 = 0 and fkaku2 = -90.
        fkaku1 = CInt(System.Math.Atan2(fy1 - fy2, fx1 - fx2) * 180 / Math.PI)
        fkaku2 = CInt(System.Math.Atan2(fy3 - fy2, fx3 - fx2) * 180 / Math.PI)

        ' Integer divided by Integer with / is floating division in Visual Basic, so the
        ' degree-to-radian conversion keeps its fraction. Continuing the example,
        ' (fx,fy)=(120,100) and (fx20,fy20)=(100,80).
        fx = CInt(fx2 + r0 * Math.Cos(fkaku1 / 180 * Math.PI))
        fy = CInt(fy2 + r0 * Math.Sin(fkaku1 / 180 * Math.PI))
        fx20 = CInt(fx2 + r0 * Math.Cos(fkaku2 / 180 * Math.PI))
        fy20 = CInt(fy2 + r0 * Math.Sin(fkaku2 / 180 * Math.PI))

        ' The fourth corner is (fx,fy)+(fx20,fy20) minus the vertex, here (120,80). The lines run
        ' (120,100)-(120,80) and (100,80)-(120,80), which closes the square without touching the
        ' vertex.
        g4.DrawLine(pen1b, fx, fy, fx + fx20 - fx2, fy + fy20 - fy2)
        g4.DrawLine(pen1b, fx20, fy20, fx + fx20 - fx2, fy + fy20 - fy2)

    End Sub
    '------------------------
    '大きさの設定
    Public Sub rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        Dim r0 As Integer
        Dim fkaku1 As Integer
        Dim fkaku2 As Integer
        Dim fx As Integer
        Dim fy As Integer
        Dim fx20 As Integer
        Dim fy20 As Integer

        ' Same computation as G4rkaku3, including the 20-pixel arm and the rounding to whole
        ' degrees; only the target (g instead of g4) differs. A change to the geometry has to be
        ' made in all three copies.
        r0 = 20
        fkaku1 = CInt(System.Math.Atan2(fy1 - fy2, fx1 - fx2) * 180 / Math.PI)
        fkaku2 = CInt(System.Math.Atan2(fy3 - fy2, fx3 - fx2) * 180 / Math.PI)

        fx = CInt(fx2 + r0 * Math.Cos(fkaku1 / 180 * Math.PI))
        fy = CInt(fy2 + r0 * Math.Sin(fkaku1 / 180 * Math.PI))
        fx20 = CInt(fx2 + r0 * Math.Cos(fkaku2 / 180 * Math.PI))
        fy20 = CInt(fy2 + r0 * Math.Sin(fkaku2 / 180 * Math.PI))

        g.DrawLine(pen1b, fx, fy, fx + fx20 - fx2, fy + fy20 - fy2)
        g.DrawLine(pen1b, fx20, fy20, fx + fx20 - fx2, fy + fy20 - fy2)

    End Sub
    '------------------------
    '大きさの設定
    Public Sub Grkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        ' Line for line the same as G4rkaku3, drawing on g4 with pen1b, so calls to either give
        ' identical output.
        Dim r0 As Integer
        Dim fkaku1 As Integer
        Dim fkaku2 As Integer
        Dim fx As Integer
        Dim fy As Integer
        Dim fx20 As Integer
        Dim fy20 As Integer

        r0 = 20
        fkaku1 = CInt(System.Math.Atan2(fy1 - fy2, fx1 - fx2) * 180 / Math.PI)
        fkaku2 = CInt(System.Math.Atan2(fy3 - fy2, fx3 - fx2) * 180 / Math.PI)

        fx = CInt(fx2 + r0 * Math.Cos(fkaku1 / 180 * Math.PI))
        fy = CInt(fy2 + r0 * Math.Sin(fkaku1 / 180 * Math.PI))
        fx20 = CInt(fx2 + r0 * Math.Cos(fkaku2 / 180 * Math.PI))
        fy20 = CInt(fy2 + r0 * Math.Sin(fkaku2 / 180 * Math.PI))

        g4.DrawLine(pen1b, fx, fy, fx + fx20 - fx2, fy + fy20 - fy2)
        g4.DrawLine(pen1b, fx20, fy20, fx + fx20 - fx2, fy + fy20 - fy2)
    End Sub
    ''' <summary>
    ''' Rotates (xx,yy,zz) by an degrees about the axis parallel to z through (xx0,yy0), leaving z
    ''' as given. Example: centre (0,0), point (10,0) and an = 90 give (0,10), because cos 90°
    ''' evaluates to about 6e-17 and CInt rounds it away.
    ''' </summary>
    Function zturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        Dim x2 As Integer
        Dim y2 As Integer
        Dim z2 As Integer
        ' Dim a(3) makes indices 0 to 3; the results go in 1 to 3, matching the a(1)=x, a(2)=y,
        ' a(3)=z convention that Turn relies on.
        Dim a(3) As Integer

        '座標の回転
        x2 = CInt(xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180) - (yy - yy0) * Math.Sin(an * Math.PI / 180))
        ' Both new coordinates are computed from the original xx and yy, never from x2, so the
        ' pair is a true rotation and the two assignments may be swapped.
        y2 = CInt(yy0 + (xx - xx0) * Math.Sin(an * Math.PI / 180) + (yy - yy0) * Math.Cos(an * Math.PI / 180))
        z2 = zz

        a(1) = x2
        a(2) = y2
        a(3) = z2

        Return (a)
    End Function
    '点を回転をする（ｘ座標）
    Function xturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        ' Rotates about the axis parallel to x through (yy0,zz0): y and z turn by an degrees and x
        ' is copied. A positive an turns y towards z.
        Dim x2 As Integer
        Dim y2 As Integer
        Dim z2 As Integer
        Dim a(3) As Integer

        '座標の回転
        y2 = CInt(yy0 + (yy - yy0) * Math.Cos(an * Math.PI / 180) - (zz - zz0) * Math.Sin(an * Math.PI / 180))
        z2 = CInt(zz0 + (yy - yy0) * Math.Sin(an * Math.PI / 180) + (zz - zz0) * Math.Cos(an * Math.PI / 180))
        x2 = xx

        a(1) = x2
        a(2) = y2
        a(3) = z2

        Return (a)
    End Function
    '点を回転させる（ｙ座標）
    Function yturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()

        ' Rotates about the axis parallel to y through (xx0,zz0). The sign pattern (plus sin for
        ' x, minus sin for z) is the reverse of zturn and xturn, so a positive an turns z towards
        ' x: (0,0,1) at 90 becomes (1,0,0).
        Dim x2 As Integer
        Dim y2 As Integer
        Dim z2 As Integer
        Dim a(3) As Integer

        '座標の回転
        x2 = CInt(xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180) + (zz - zz0) * Math.Sin(an * Math.PI / 180))
        z2 = CInt(zz0 - (xx - xx0) * Math.Sin(an * Math.PI / 180) + (zz - zz0) * Math.Cos(an * Math.PI / 180))
        y2 = yy

        a(1) = x2
        a(2) = y2
        a(3) = z2

        Return (a)
    End Function
    'a(1)=x座標
    'a(2)=y座標
    'a(3)=z座標
    '回転をさせる
    Function Turn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal a1 As Integer, ByVal a2 As Integer, ByVal a3 As Integer) As Integer()
        ' Applies the three single-axis rotations in a fixed order, all about the same centre: z
        ' by a3, then x by a1, then y by a2. Rotations do not commute, so reordering these calls
        ' or swapping a1 and a3 changes the result.
        Dim c1(3) As Integer
        Dim c2(3) As Integer
        Dim cc(3) As Integer


        ' Each step rounds to integers before the next step reads it, so small errors can add up
        ' across the three rotations.
        c1 = zturn(xx0, yy0, zz0, xx, yy, zz, a3)   'z方向の回転
        c2 = xturn(xx0, yy0, zz0, c1(1), c1(2), c1(3), a1) 'x方向の回転
        cc = yturn(xx0, yy0, zz0, c2(1), c2(2), c2(3), a2) 'y方向の回転

        ' Returns the yturn array, with the result in indices 1 to 3 as in the single-axis
        ' functions.
        Turn = cc
    End Function
    ''' <summary>
    ''' Returns the foot of the perpendicular from (x3,y3) onto the line through (x1,y1) and
    ''' (x2,y2), in z1(1) and z1(2). xp is the projection formula multiplied out over the squared
    ''' length s2, and yp then comes from the two-point line form using the rounded xp. Example:
    ''' line (0,0)-(10,10) and point (10,0) give s1 = 1000, s2 = 200, xp = 5, then s1 = 50, s2 = 10,
    ''' yp = 5, so the foot is (5,5).
    ''' </summary>
    Public Function Tkten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer) As Integer()
        Dim xp As Integer
        Dim yp As Integer
        Dim z1(2) As Integer
        Dim s1 As Integer
        Dim s2 As Integer


        ' With dx = x2−x1 and dy = y2−y1, s1 expands to x1·(dx²+dy²) + dx·((x3−x1)·dx +
        ' (y3−y1)·dy), so s1/s2 is the projected x. All products are Integer, so coordinates must
        ' stay small enough for their cubes to fit in 32 bits.
        s1 = (y3 - y1) * (x2 - x1) * (y2 - y1) + x3 * (x2 - x1) * (x2 - x1) + x1 * (y2 - y1) * (y2 - y1)
        s2 = (y2 - y1) * (y2 - y1) + (x2 - x1) * (x2 - x1)

        '数多く求める時はPLOTするのは外部で行っても構わない
        'ｙ1にするとその下に井戸ができるから注意
        xp = CInt(s1 / s2)


        ' Solves for y on the line at x = xp. For a vertical line s2 = x2 − x1 is zero, and CInt
        ' then throws on the infinite or NaN quotient, so the two points must have different x.
        s1 = (y2 - y1) * (xp - x1) + y1 * (x2 - x1)
        s2 = x2 - x1

        '(yp - y1)＝ｓ1 / s2・・・　y1は中心だからX=0の座標にしていた
        yp = CInt(s1 / s2)

        ' z1 has indices 0 to 2, and the result is in 1 and 2.
        z1(1) = xp
        z1(2) = yp

        Tkten = z1

    End Function
    '垂線
    'x1関数上の座標
    'y1関数上の座標
    '媒介変数a
    'x2を求める
    'y2を求める
    '              x2円上の座標（算出用)
    '              y2円上の座標（算出用
    Function Suisen(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal cx As Integer, ByVal cy As Integer) As Integer()
        Dim s1(2) As Integer
        Dim jx As Integer
        Dim jy As Integer

        ' For a vertical given line the perpendicular is horizontal, so the point 100 pixels right
        ' of the centre on the same row serves.
        If x1 = x2 Then
            jx = cx + 100
            jy = cy
        ElseIf x1 = cx Then
            jx = x2
            jy = CInt((x1 - x2) * (x2 - cx) / (y2 - y1) + cy)
        Else
            ' General case, the point at x = x1. Example: line (0,0)-(10,10) with centre (5,0)
            ' gives jy = (0−10)(0−5)/10 + 0 = 5, so (0,5), which lies on the slope −1 line through
            ' (5,0). With y1 = y2 and x1 ≠ x2 this division and the one above are by zero and CInt
            ' throws, so horizontal lines must not reach them.
            jx = x1
            jy = CInt((x1 - x2) * (x1 - cx) / (y2 - y1) + cy)
        End If

        ' The result is in indices 1 and 2, following the same convention as Tkten.
        s1(1) = jx
        s1(2) = jy

        Suisen = s1
    End Function
    ''' <summary>
    ''' Each click builds a fresh integer set through mon1 and replaces monkotas(1) to (4).
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
    End Sub
    ''' <summary>
    ''' Builds problem set 1: four questions that give an integer rate of change a1, an x-value and
    ''' the matching y, and ask for y = a1·x + a2. The answer texts go to monkotas(1) to (4), and
    ''' the question lines c1 to c8 are drawn only after all four are settled.
    ''' </summary>
    Public Sub mon1()
        Dim a(10) As Integer

        Dim a1 As Integer
        Dim a2 As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim c0 As String
        Dim c1 As String
        Dim c2 As String
        Dim c3 As String
        Dim c4 As String
        Dim c5 As String
        Dim c6 As String
        Dim c7 As String
        Dim c8 As String

        ' monnum marks set 1 as current; mon2 sets it to 2.
        monnum = 1

        ' Both images are wiped before generation. g3 is cleared over PictureBox3's size and img3
        ' is shown there, while g is cleared over a fixed 600 by 600 area.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)

        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' Random.Next has an exclusive upper bound, so a1 is 1 to 9. The coin flip rnd.Next(0, 2)
        ' < 1 negates it half the time, so a1 is never 0 and the slope Select Case always matches
        ' a branch.
        a1 = rnd.Next(1, 10)
        If rnd.Next(0, 1 + 1) < 1 Then
            a1 = -1 * a1
        End If

        ' The intercept follows the same rule, so it is also ±1 to ±9 and the answer ends in a
        ' signed constant.
        a2 = rnd.Next(1, 10)
        If rnd.Next(0, 1 + 1) < 1 Then
            a2 = -1 * a2
        End If

        ' x1 is −15 to 15, and y1 is the exact y on the chosen line. Example: a1 = −3, a2 = 4 and
        ' x1 = 2 give y1 = −2 and the answer "y=-3x+4".
        x1 = rnd.Next(0, 30 + 1) - 15
        y1 = a1 * x1 + a2

        c1 = "　変化の割合が" & CStr(a1) & "で，x=" & CStr(x1) & "のとき，"
        c4 = "  y=" & CStr(y1) & "となる１次関数の式"

        ' Slopes of ±1 are written without the digit ("y=x", "y=-x"); other slopes keep the sign
        ' from CStr, so −3 gives "y=-3x".
        Select Case a1
            Case < -1
                monkotas(1) = "y=" & CStr(a1) & "x"
            Case = -1
                monkotas(1) = "y=-x"
            Case = 1
                monkotas(1) = "y=x"
            Case > 1
                monkotas(1) = "y=" & CStr(a1) & "x"
        End Select

        ' CStr of a negative intercept already carries its minus sign, so only positive values
        ' need an explicit "+".
        Select Case a2
            Case < 0
                monkotas(1) = monkotas(1) & CStr(a2)
            Case = 0
                monkotas(1) = monkotas(1)

            Case > 0
                monkotas(1) = monkotas(1) & "+" & CStr(a2)
        End Select
        '----------------------------------------------
        Do
            ' Problem 2 is redrawn until its answer string differs from problem 1's. The
            ' comparison is on text, which identifies the line because each pair (a1,a2) has
            ' exactly one spelling.
            a1 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a1 = -1 * a1
            End If

            a2 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a2 = -1 * a2
            End If

            x1 = rnd.Next(0, 30 + 1) - 15
            y1 = a1 * x1 + a2

            c2 = "　変化の割合が" & CStr(a1) & "で，x=" & CStr(x1) & "のとき，"
            c5 = "  y=" & CStr(y1) & "となる１次関数の式"

            Select Case a1
                Case < -1
                    monkotas(2) = "y=" & CStr(a1) & "x"
                Case = -1
                    monkotas(2) = "y=-x"
                Case = 1
                    monkotas(2) = "y=x"
                Case > 1
                    monkotas(2) = "y=" & CStr(a1) & "x"
            End Select

            Select Case a2
                Case < 0
                    monkotas(2) = monkotas(2) & CStr(a2)
                Case = 0
                    monkotas(2) = monkotas(2)

                Case > 0
                    monkotas(2) = monkotas(2) & "+" & CStr(a2)
            End Select
        Loop While monkotas(2) = monkotas(1)
        '---------------------------------------
        Do
            ' Problem 3 must differ from both earlier answers; the Loop Until condition needs all
            ' the inequalities at once.
            a1 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a1 = -1 * a1
            End If

            a2 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a2 = -1 * a2
            End If

            x1 = rnd.Next(0, 30 + 1) - 15
            y1 = a1 * x1 + a2

            c3 = "　変化の割合が" & CStr(a1) & "で，x=" & CStr(x1) & "のとき，"
            c6 = "  y=" & CStr(y1) & "となる１次関数の式"

            Select Case a1
                Case < -1
                    monkotas(3) = "y=" & CStr(a1) & "x"
                Case = -1
                    monkotas(3) = "y=-x"
                Case = 1
                    monkotas(3) = "y=x"
                Case > 1
                    monkotas(3) = "y=" & CStr(a1) & "x"
            End Select

            Select Case a2
                Case < 0
                    monkotas(3) = monkotas(3) & CStr(a2)
                Case = 0
                    monkotas(3) = monkotas(3)

                Case > 0
                    monkotas(3) = monkotas(3) & "+" & CStr(a2)
            End Select
        Loop Until monkotas(3) <> monkotas(1) And monkotas(3) <> monkotas(2)
        '----------------------------------
        Do
            ' Problem 4 is checked against all three earlier answers. With 18 × 18 possible lines
            ' these loops rarely repeat.
            a1 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a1 = -1 * a1
            End If

            a2 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a2 = -1 * a2
            End If

            x1 = rnd.Next(0, 30 + 1) - 15
            y1 = a1 * x1 + a2

            c7 = "　変化の割合が" & CStr(a1) & "で，x=" & CStr(x1) & "のとき，"
            c8 = "  y=" & CStr(y1) & "となる１次関数の式"

            Select Case a1
                Case < -1
                    monkotas(4) = "y=" & CStr(a1) & "x"
                Case = -1
                    monkotas(4) = "y=-x"
                Case = 1
                    monkotas(4) = "y=x"
                Case > 1
                    monkotas(4) = "y=" & CStr(a1) & "x"
            End Select

            Select Case a2
                Case < 0
                    monkotas(4) = monkotas(4) & CStr(a2)
                Case = 0
                    monkotas(4) = monkotas(4)

                Case > 0
                    monkotas(4) = monkotas(4) & "+" & CStr(a2)
            End Select
        Loop Until monkotas(4) <> monkotas(1) And monkotas(4) <> monkotas(2) And monkotas(4) <> monkotas(3)
        '----------------------------

        PictureBox1.Image = img
        c0 = "　次の式を求めなさい。"
        gyou2(0, 0, "１．", 5)
        gyou2(30, 0, c0, 20)

        gyou2(20, 50, "(1)", 5)
        gyou2(60, 50, c1, 16)
        gyou2(60, 50 + 40, c4, 16)

        gyou2(20, 140 + 50, "(2)", 5)
        gyou2(60, 140 + 50, c2, 16)
        gyou2(60, 140 + 40 + 50, c5, 16)

        gyou2(20, 140 * 2 + 50, "(3)", 5)
        gyou2(60, 140 * 2 + 50, c3, 16)
        gyou2(60, 140 * 2 + 40 + 50, c6, 16)

        gyou2(20, 140 * 3 + 50, "(4)", 5)
        gyou2(60, 140 * 3 + 50, c7, 16)
        gyou2(60, 140 * 3 + 40 + 50, c8, 16)
    End Sub

    ''' <summary>
    ''' Each click builds a fresh fractional set through mon2.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        mon2()
    End Sub

    ''' <summary>
    ''' Builds problem set 2, the same question as set 1 but with a reduced fractional slope a1/a2
    ''' and intercept a3/a4, so the given y is usually a fraction too. Answers go to monkotas(5) to
    ''' (8), and fractions are written as sign, "#", numerator, "/", denominator, "#".
    ''' </summary>
    Public Sub mon2()
        Dim a(10) As Integer
        Dim k As Integer

        Dim a1 As Integer
        Dim a2 As Integer
        Dim a3 As Integer
        Dim a4 As Integer
        Dim x1 As Integer
        Dim c0 As String
        Dim c1 As String = ""
        Dim c2 As String = ""
        Dim c3 As String = ""
        Dim c4 As String
        Dim c5 As String
        Dim c6 As String
        Dim c7 As String = ""
        Dim c8 As String
        Dim k3 As Integer
        Dim bff1 As Integer
        Dim bff2 As Integer
        Dim minus As String
        Dim mozi1 As String
        Dim mozi2 As String
        Dim mozi4 As String

        ' monnum = 2 marks the fractional set as current.
        monnum = 2

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)

        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' The slope numerator is ±1 to 9, chosen as in mon1.
        a1 = rnd.Next(1, 10)
        If rnd.Next(0, 1 + 1) < 1 Then
            a1 = -1 * a1
        Else
            a1 = a1
        End If

        Do
            ' a2 is 1 to 10 and is redrawn while it equals a1, which rules out a slope of +1
            ' written as n/n. −n/n can still occur and reduces to −1.
            a2 = rnd.Next(1, 10 + 1)
        Loop While a1 = a2

        bff1 = a1
        bff2 = a2
        k3 = 1
        ' Finds the greatest common divisor by trial: each k from 1 to 15 that divides both is
        ' stored, so the largest one wins, and |a1| ≤ 9 keeps it within range. Mod takes the sign
        ' of the dividend, but only a zero remainder is tested, so a negative a1 works. Example:
        ' 6/8 gives k3 = 2 and so 3/4.
        For k = 1 To 15 Step 1
            If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                k3 = k
            End If
        Next
        ' / yields a Double here. It is exact because k3 divides both, and the assignment converts
        ' it back to Integer.
        a1 = bff1 / k3
        a2 = bff2 / k3
        '---------------------------
        a3 = rnd.Next(1, 10)
        If rnd.Next(0, 1 + 1) < 1 Then
            a3 = -1 * a3
        Else
            a3 = a3
        End If

        ' a4 is 1 to 10 and may equal |a3|, so the intercept can reduce to a whole number.
        a4 = rnd.Next(1, 10 + 1)
        bff1 = a3
        bff2 = a4
        k3 = 1
        For k = 1 To 15 Step 1
            If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                k3 = k
            End If
        Next
        a3 = bff1 / k3
        a4 = bff2 / k3
        ' A denominator of 1 prints the intercept as a signed whole number; CStr supplies the
        ' minus, and "+" is added for positive values.
        If a4 = 1 Then
            If a3 < 0 Then
                mozi4 = CStr((a3))

            Else
                mozi4 = "+" & CStr((a3))

            End If
        Else
            If a3 < 0 Then
                minus = "-"

            Else
                minus = "+"
            End If
            ' A fractional intercept always gets an explicit sign before the # fraction, because
            ' it follows the x-term in the answer.
            mozi4 = minus & "#" & CStr(Math.Abs(a3)) & "/" & CStr(a4) & "#"
        End If
        '---------------------------

        x1 = rnd.Next(0, 30 + 1) - 15
        ' y = a1/a2·x1 + a3/a4, taken over the common denominator a2·a4. Example: slope 1/2, x1 =
        ' 3 and intercept 1/3 give bff1 = 11 and bff2 = 6, so y = 11/6.
        bff1 = a1 * x1 * a4 + a3 * a2
        bff2 = a2 * a4
        ' k3 is not reset here, but k = 1 always divides, so the first pass sets it before any
        ' larger divisor can. a2 * a4 is at most 100, so divisors up to 100 reach the greatest one.
        For k = 1 To 100 Step 1
            If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                k3 = k
            End If
        Next
        ' If y is 0, every k divides bff1, so k3 ends as bff2 and the value reduces to 0/1,
        ' printed as "0".
        bff1 = bff1 / k3
        bff2 = bff2 / k3

        ' A whole-number y is printed plainly. A fraction gets only a leading minus, never "+",
        ' since it stands alone after "y=".
        If bff2 = 1 Then
            mozi2 = CStr(bff1)

        Else
            If bff1 < 0 Then
                minus = "-"

            Else
                minus = ""
            End If
            mozi2 = minus & "#" & CStr(Math.Abs(bff1)) & "/" & CStr(bff2) & "#"
        End If
        '----------
        If a2 = 1 Then
            ' Whole-number slopes print plainly; fractions use the same # form with an optional
            ' minus.
            mozi1 = CStr(a1)

        Else
            If a1 < 0 Then
                minus = "-"

            Else
                minus = ""
            End If
            mozi1 = minus & "#" & CStr(Math.Abs(a1)) & "/" & CStr(a2) & "#"
        End If

        c1 = "　変化の割合が" & mozi1 & "で，x=" & CStr(x1) & "のとき，"
        c4 = "  y=" & mozi2 & "となる１次関数の式"

        ' The answer starts as "y=" & mozi1 & "x", is overwritten for slopes of ±1 so it reads
        ' "y=x" or "y=-x", and gets the intercept text mozi4 appended last.
        monkotas(5) = "y=" & mozi1 & "x"

        If mozi1 = "1" Then
            monkotas(5) = "y=x"
        End If
        If mozi1 = "-1" Then
            monkotas(5) = "y=-x"
        End If

        monkotas(5) = monkotas(5) & mozi4
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Do
            ' Problem 2 repeats the whole generation until its answer text differs from
            ' monkotas(5); k3 is reset before each small reduction.
            a1 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a1 = -1 * a1
            Else
                a1 = a1
            End If

            Do
                a2 = rnd.Next(1, 10 + 1)
            Loop While a1 = a2

            bff1 = a1
            bff2 = a2
            k3 = 1
            For k = 1 To 15 Step 1
                If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                    k3 = k
                End If
            Next
            a1 = bff1 / k3
            a2 = bff2 / k3
            '---------------------------
            a3 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a3 = -1 * a3
            Else
                a3 = a3
            End If

            a4 = rnd.Next(1, 10 + 1)
            bff1 = a3
            bff2 = a4
            k3 = 1
            For k = 1 To 15 Step 1
                If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                    k3 = k
                End If
            Next
            a3 = bff1 / k3
            a4 = bff2 / k3
            If a4 = 1 Then
                If a3 < 0 Then
                    mozi4 = CStr((a3))

                Else
                    mozi4 = "+" & CStr((a3))

                End If
            Else
                If a3 < 0 Then
                    minus = "-"

                Else
                    minus = "+"
                End If
                mozi4 = minus & "#" & CStr(Math.Abs(a3)) & "/" & CStr(a4) & "#"
            End If
            '---------------------------

            x1 = rnd.Next(0, 30 + 1) - 15
            ' Computes y over a common denominator and reduces it with the same trial loop as
            ' problem 1.
            bff1 = a1 * x1 * a4 + a3 * a2
            bff2 = a2 * a4
            For k = 1 To 100 Step 1
                If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                    k3 = k
                End If
            Next
            bff1 = bff1 / k3
            bff2 = bff2 / k3

            If bff2 = 1 Then
                mozi2 = CStr(bff1)

            Else
                If bff1 < 0 Then
                    minus = "-"

                Else
                    minus = ""
                End If
                mozi2 = minus & "#" & CStr(Math.Abs(bff1)) & "/" & CStr(bff2) & "#"
            End If
            '----------
            If a2 = 1 Then
                mozi1 = CStr(a1)

            Else
                If a1 < 0 Then
                    minus = "-"

                Else
                    minus = ""
                End If
                mozi1 = minus & "#" & CStr(Math.Abs(a1)) & "/" & CStr(a2) & "#"
            End If
            c2 = "　変化の割合が" & mozi1 & "で，x=" & CStr(x1) & "のとき，"
            c5 = "  y=" & mozi2 & "となる１次関数の式"

            monkotas(6) = "y=" & mozi1 & "x"

            If mozi1 = "1" Then
                monkotas(6) = "y=x"
            End If
            If mozi1 = "-1" Then
                monkotas(6) = "y=-x"
            End If

            monkotas(6) = monkotas(6) & mozi4
        Loop While monkotas(6) = monkotas(5)
        '---------------------------------------------------------------------
        Do
            ' Problem 3 is redrawn until its answer differs from both monkotas(5) and monkotas(6).
            a1 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a1 = -1 * a1
            Else
                a1 = a1
            End If

            Do
                a2 = rnd.Next(1, 10 + 1)
            Loop While a1 = a2

            bff1 = a1
            bff2 = a2
            k3 = 1
            For k = 1 To 15 Step 1
                If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                    k3 = k
                End If
            Next
            a1 = bff1 / k3
            a2 = bff2 / k3
            '---------------------------
            a3 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a3 = -1 * a3
            Else
                a3 = a3
            End If

            a4 = rnd.Next(1, 10 + 1)
            bff1 = a3
            bff2 = a4
            k3 = 1
            For k = 1 To 15 Step 1
                If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                    k3 = k
                End If
            Next
            a3 = bff1 / k3
            a4 = bff2 / k3
            If a4 = 1 Then
                If a3 < 0 Then
                    mozi4 = CStr((a3))

                Else
                    mozi4 = "+" & CStr((a3))

                End If
            Else
                If a3 < 0 Then
                    minus = "-"

                Else
                    minus = "+"
                End If
                mozi4 = minus & "#" & CStr(Math.Abs(a3)) & "/" & CStr(a4) & "#"
            End If
            '---------------------------

            x1 = rnd.Next(0, 30 + 1) - 15
            bff1 = a1 * x1 * a4 + a3 * a2
            bff2 = a2 * a4
            For k = 1 To 100 Step 1
                If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                    k3 = k
                End If
            Next
            bff1 = bff1 / k3
            bff2 = bff2 / k3

            If bff2 = 1 Then
                mozi2 = CStr(bff1)

            Else
                If bff1 < 0 Then
                    minus = "-"

                Else
                    minus = ""
                End If
                mozi2 = minus & "#" & CStr(Math.Abs(bff1)) & "/" & CStr(bff2) & "#"
            End If
            '----------
            If a2 = 1 Then
                mozi1 = CStr(a1)

            Else
                If a1 < 0 Then
                    minus = "-"

                Else
                    minus = ""
                End If
                mozi1 = minus & "#" & CStr(Math.Abs(a1)) & "/" & CStr(a2) & "#"
            End If
            c3 = "　変化の割合が" & mozi1 & "で，x=" & CStr(x1) & "のとき，"
            c6 = "  y=" & mozi2 & "となる１次関数の式"

            monkotas(7) = "y=" & mozi1 & "x"

            If mozi1 = "1" Then
                monkotas(7) = "y=x"
            End If
            If mozi1 = "-1" Then
                monkotas(7) = "y=-x"
            End If

            monkotas(7) = monkotas(7) & mozi4
        Loop Until monkotas(7) <> monkotas(6) And monkotas(7) <> monkotas(5)
        '''''
        Do
            ' Problem 4 must differ from all three earlier answers. Leaving out the Else branches
            ' used above changes nothing, since those branches only assign a value to itself.
            a1 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a1 = -1 * a1
            End If

            Do
                a2 = rnd.Next(1, 10 + 1)
            Loop While a1 = a2

            bff1 = a1
            bff2 = a2
            k3 = 1
            For k = 1 To 15 Step 1
                If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                    k3 = k
                End If
            Next
            a1 = bff1 / k3
            a2 = bff2 / k3
            '---------------------------
            a3 = rnd.Next(1, 10)
            If rnd.Next(0, 1 + 1) < 1 Then
                a3 = -1 * a3
            End If

            a4 = rnd.Next(1, 10 + 1)
            bff1 = a3
            bff2 = a4
            k3 = 1
            For k = 1 To 15 Step 1
                If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                    k3 = k
                End If
            Next
            a3 = bff1 / k3
            a4 = bff2 / k3
            If a4 = 1 Then
                If a3 < 0 Then
                    mozi4 = CStr((a3))

                Else
                    mozi4 = "+" & CStr((a3))

                End If
            Else
                If a3 < 0 Then
                    minus = "-"

                Else
                    minus = "+"
                End If
                mozi4 = minus & "#" & CStr(Math.Abs(a3)) & "/" & CStr(a4) & "#"
            End If
            '---------------------------

            x1 = rnd.Next(0, 30 + 1) - 15
            bff1 = a1 * x1 * a4 + a3 * a2
            bff2 = a2 * a4
            For k = 1 To 100 Step 1
                If bff1 Mod k = 0 And bff2 Mod k = 0 Then
                    k3 = k
                End If
            Next
            bff1 = bff1 / k3
            bff2 = bff2 / k3

            If bff2 = 1 Then
                mozi2 = CStr(bff1)

            Else
                If bff1 < 0 Then
                    minus = "-"

                Else
                    minus = ""
                End If
                mozi2 = minus & "#" & CStr(Math.Abs(bff1)) & "/" & CStr(bff2) & "#"
            End If
            '----------
            If a2 = 1 Then
                mozi1 = CStr(a1)

            Else
                If a1 < 0 Then
                    minus = "-"

                Else
                    minus = ""
                End If
                mozi1 = minus & "#" & CStr(Math.Abs(a1)) & "/" & CStr(a2) & "#"
            End If
            c7 = "　変化の割合が" & mozi1 & "で，x=" & CStr(x1) & "のとき，"
            c8 = "  y=" & mozi2 & "となる１次関数の式"

            monkotas(8) = "y=" & mozi1 & "x"

            If mozi1 = "1" Then
                monkotas(8) = "y=x"
            End If
            If mozi1 = "-1" Then
                monkotas(8) = "y=-x"
            End If

            monkotas(8) = monkotas(8) & mozi4
        Loop Until monkotas(8) <> monkotas(7) And monkotas(8) <> monkotas(6) And monkotas(8) <> monkotas(5)

        '----------------------------

        PictureBox1.Image = img
        ' Same layout as mon1, with heading "２．" and the fraction texts in c1 to c8.
        c0 = "　次の式を求めなさい。"
        gyou2(0, 0, "２．", 5)
        gyou2(30, 0, c0, 20)

        gyou2(20, 50, "(1)", 5)
        gyou2(60, 50, c1, 16)
        gyou2(60, 50 + 40, c4, 16)

        gyou2(20, 140 + 50, "(2)", 5)
        gyou2(60, 140 + 50, c2, 16)
        gyou2(60, 140 + 40 + 50, c5, 16)

        gyou2(20, 140 * 2 + 50, "(3)", 5)
        gyou2(60, 140 * 2 + 50, c3, 16)
        gyou2(60, 140 * 2 + 40 + 50, c6, 16)

        gyou2(20, 140 * 3 + 50, "(4)", 5)
        gyou2(60, 140 * 3 + 50, c7, 16)
        gyou2(60, 140 * 3 + 40 + 50, c8, 16)
    End Sub

    ''' <summary>
    ''' Handler for Button3; like the other buttons it only calls a set builder, here mon3.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub

End Class
