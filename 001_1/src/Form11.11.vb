' Generates random worksheet problems on linear functions, drawn as value tables with hidden
' cells, and provides small geometry helpers for drawing. mon1 and mon2 are started by the button
' handlers. Each paints a nine-column x/y table onto g, boxes three random y cells labelled ア, イ,
' ウ, writes the question lines through gyou2, stores the answers as strings in the shared monkotas
' array and sets monnum to 1 or 2. mon1 uses an integer slope and intercept. mon2 builds
' fractional slopes and intercepts and reduces each fraction with a divisor scan. The helpers draw
' right-angle marks, rotate 3D points about axis-parallel lines through a centre, and find
' perpendicular points; the array-returning ones put their results at index 1 onward.
Partial Public Class Form11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws a right-angle mark onto g4 at vertex (fx2,fy2), between the rays toward (fx1,fy1) and
    ''' (fx3,fy3). Each ray direction comes from Atan2 in degrees, rounded to a whole Integer
    ''' degree. A point 20 px along each ray is found, and the fourth corner of the parallelogram is
    ''' their sum minus the vertex. Example: vertex (100,100) with p1 (100,0) and p3 (200,100) gives
    ''' -90 and 0 degrees, points (100,80) and (120,100), and corner (120,80).
    ''' </summary>
    Public Sub G4rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        Dim c As Integer, d As Integer
        Dim r As Integer = 20
        ' Screen y grows downward, so the angle is measured in that flipped frame; the Sin terms
        ' below use the same frame, which keeps the mark inside the angle.
        c = System.Math.Atan2(fy1 - fy2, fx1 - fx2) * 180.0 / System.Math.PI
        d = System.Math.Atan2(fy3 - fy2, fx3 - fx2) * 180.0 / System.Math.PI
        Dim ax3 As Integer, ay3 As Integer
        Dim ax2 As Integer = fx2 + r * Math.Cos(c / 180.0 * System.Math.PI)
        Dim ay2 As Integer = fy2 + r * Math.Sin(c / 180.0 * System.Math.PI)
        ax3 = fx2 + r * Math.Cos(d / 180.0 * System.Math.PI)
        ay3 = fy2 + r * Math.Sin(d / 180.0 * System.Math.PI)
        ' Adding both offset vectors to the vertex closes the shape; for a 90 degree angle this
        ' gives a 20 by 20 square corner.
        Dim ax As Integer = ax2 + ax3 - fx2
        Dim ay As Integer = ay2 + ay3 - fy2
        ' Only the two sides away from the vertex are drawn; the other two lie on the rays
        ' themselves.
        g4.DrawLine(pen1b, ax2, ay2, ax, ay)
        g4.DrawLine(pen1b, ax3, ay3, ax, ay)
    End Sub
    ''' <summary>
    ''' Same construction as G4rkaku3, but draws onto g instead of g4.
    ''' </summary>
    Public Sub rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        Dim c As Integer, d As Integer
        Dim r As Integer = 20
        c = System.Math.Atan2(fy1 - fy2, fx1 - fx2) * 180.0 / System.Math.PI
        d = System.Math.Atan2(fy3 - fy2, fx3 - fx2) * 180.0 / System.Math.PI
        Dim ax3 As Integer, ay3 As Integer
        Dim ax2 As Integer = fx2 + r * Math.Cos(c / 180.0 * System.Math.PI)
        Dim ay2 As Integer = fy2 + r * Math.Sin(c / 180.0 * System.Math.PI)
        ax3 = fx2 + r * Math.Cos(d / 180.0 * System.Math.PI)
        ay3 = fy2 + r * Math.Sin(d / 180.0 * System.Math.PI)
        Dim ax As Integer = ax2 + ax3 - fx2
        Dim ay As Integer = ay2 + ay3 - fy2
        g.DrawLine(pen1b, ax2, ay2, ax, ay)
        g.DrawLine(pen1b, ax3, ay3, ax, ay)
    End Sub
    ''' <summary>
    ''' Same construction as G4rkaku3, also drawing onto g4.
    ''' </summary>
    Public Sub Grkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        Dim c As Integer, d As Integer
        Dim r As Integer = 20
        c = System.Math.Atan2(fy1 - fy2, fx1 - fx2) * 180.0 / System.Math.PI
        d = System.Math.Atan2(fy3 - fy2, fx3 - fx2) * 180.0 / System.Math.PI
        Dim ax3 As Integer, ay3 As Integer
        Dim ax2 As Integer = fx2 + r * Math.Cos(c / 180.0 * System.Math.PI)
        Dim ay2 As Integer = fy2 + r * Math.Sin(c / 180.0 * System.Math.PI)
        ax3 = fx2 + r * Math.Cos(d / 180.0 * System.Math.PI)
        ay3 = fy2 + r * Math.Sin(d / 180.0 * System.Math.PI)
        Dim ax As Integer = ax2 + ax3 - fx2
        Dim ay As Integer = ay2 + ay3 - fy2
        g4.DrawLine(pen1b, ax2, ay2, ax, ay)
        g4.DrawLine(pen1b, ax3, ay3, ax, ay)
    End Sub

    ''' <summary>
    ''' Rotates point (xx,yy,zz) by an degrees about the z-parallel line through (xx0,yy0), keeping
    ''' z. Results go in cp(1) to cp(3) and index 0 stays 0. Each coordinate is rounded to Integer
    ''' on assignment, so chained rotations accumulate rounding. Example: centre (0,0), point (10,0)
    ''' and an 90 give (0,10).
    ''' </summary>
    Public Function zturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        Dim ax As Integer, ay As Integer, az As Integer
        Dim cp(3) As Integer

        ax = xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180.0) - (yy - yy0) * Math.Sin(an * Math.PI / 180.0)
        ay = yy0 + (xx - xx0) * Math.Sin(an * Math.PI / 180.0) + (yy - yy0) * Math.Cos(an * Math.PI / 180.0)
        az = zz
        cp(1) = ax
        cp(2) = ay
        cp(3) = az

        zturn = cp
    End Function
    ''' <summary>
    ''' Rotates in the y-z plane by an degrees about the x-parallel line through (yy0,zz0), passing
    ''' x through unchanged. Example: centre 0 with (y,z) = (10,0) and an 90 gives (0,10).
    ''' </summary>
    Public Function xturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        Dim ax As Integer, ay As Integer, az As Integer
        Dim cp(3) As Integer


        ay = yy0 + (yy - yy0) * Math.Cos(an * Math.PI / 180.0) - (zz - zz0) * Math.Sin(an * Math.PI / 180.0)
        az = zz0 + (yy - yy0) * Math.Sin(an * Math.PI / 180.0) + (zz - zz0) * Math.Cos(an * Math.PI / 180.0)
        ax = xx
        cp(1) = ax
        cp(2) = ay
        cp(3) = az

        xturn = cp
    End Function
    ''' <summary>
    ''' Rotates in the x-z plane about the y-parallel line through (xx0,zz0), keeping y. The sign
    ''' pattern makes a positive angle turn +x toward -z. Example: (x,z) = (10,0) with an 90 gives
    ''' (0,-10).
    ''' </summary>
    Public Function yturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        Dim ax As Integer, ay As Integer, az As Integer
        Dim cp(3) As Integer


        ax = xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180.0) + (zz - zz0) * Math.Sin(an * Math.PI / 180.0)
        az = zz0 - (xx - xx0) * Math.Sin(an * Math.PI / 180.0) + (zz - zz0) * Math.Cos(an * Math.PI / 180.0)
        ay = yy
        cp(1) = ax
        cp(2) = ay
        cp(3) = az

        yturn = cp
    End Function
    ''' <summary>
    ''' Applies the three rotations about the same centre in a fixed order: a3 about z, then a1
    ''' about x, then a2 about y. Rotations do not commute, so reordering these calls changes the
    ''' result. Each step also rounds to Integer before the next one.
    ''' </summary>
    Public Function Turn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal a1 As Integer, ByVal a2 As Integer, ByVal a3 As Integer) As Integer()

        Dim cp(3) As Integer
        Dim cp1(3) As Integer
        Dim cp0(3) As Integer

        cp = zturn(xx0, yy0, zz0, xx, yy, zz, a3)
        cp1 = xturn(xx0, yy0, zz0, cp(1), cp(2), cp(3), a1)
        cp0 = yturn(xx0, yy0, zz0, cp1(1), cp1(2), cp1(3), a2)
        Turn = cp0
    End Function
    ''' <summary>
    ''' Returns in cp(1), cp(2) the foot of the perpendicular from (x3,y3) to the line through
    ''' (x1,y1) and (x2,y2). tx is x1 + dx*((x3-x1)*dx + (y3-y1)*dy)/(dx^2+dy^2) multiplied out over
    ''' a common denominator, and ty is then read off the line equation. Example: line (0,0)-(10,0)
    ''' with point (3,5) gives bnum 300, bnum2 100 and foot (3,0).
    ''' </summary>
    Public Function Tkten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer) As Integer()
        Dim tx As Integer, ty As Integer
        Dim cp(2) As Integer
        Dim bnum As Integer

        bnum = (y3 - y1) * (x2 - x1) * (y2 - y1) + x3 * (x2 - x1) * (x2 - x1) + x1 * (y2 - y1) * (y2 - y1)
        Dim bnum2 As Integer = (y2 - y1) * (y2 - y1) + (x2 - x1) * (x2 - x1)
        tx = bnum / bnum2
        bnum = ((y2 - y1) * (tx - x1) + y1 * (x2 - x1))
        ' ty divides by x2 - x1, so the line must not be vertical. With x1 = x2 the Double
        ' quotient is infinite or NaN, and storing it in an Integer throws OverflowException.
        bnum2 = x2 - x1
        ty = bnum / bnum2

        cp(1) = tx
        cp(2) = ty

        Tkten = cp
    End Function
    ''' <summary>
    ''' Returns a point (sx,sy) that forms, with (cx,cy), a line perpendicular to the line through
    ''' (x1,y1) and (x2,y2). The perpendicular slope (x1-x2)/(y2-y1) is evaluated at x = x1, or at x
    ''' = x2 when x1 equals cx, so for a non-vertical line sx always differs from cx.
    ''' </summary>
    Public Function Suisen(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal cx As Integer, ByVal cy As Integer) As Integer()
        Dim sx As Integer, sy As Integer
        Dim cp(2) As Integer

        ' A vertical line has a horizontal perpendicular, so a point 100 px to the right of the
        ' centre is used.
        If (x1 = x2) Then
            sx = cx + 100
            sy = cy
        ElseIf (x1 = cx) Then
            sx = x2
            sy = (x1 - x2) * (x2 - cx) / (y2 - y1) + cy
        Else
            sx = x1
            sy = (x1 - x2) * (x1 - cx) / (y2 - y1) + cy
        End If

        cp(1) = sx
        cp(2) = sy

        Suisen = cp
    End Function

    ''' <summary>
    ''' Each click draws a new random problem 1 through mon1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        mon1()
    End Sub

    ''' <summary>
    ''' Builds problem 1: a table of y = ai*x + bb1 with integer slope and intercept, three hidden y
    ''' cells and four questions. It writes monkotas(1) to monkotas(6) and sets monnum to 1. It also
    ''' redraws g and g3 and reassigns img and img3 to PictureBox1 and PictureBox3.
    ''' </summary>
    Public Sub mon1()
        Dim br As Integer
        ' cp(1) to cp(3) hold the hidden column indices and cp(4) is a swap temporary. cp(5) and
        ' cp(6) hold the x values used in questions (3) and (4).
        Dim cp(10) As Integer
        Dim bb1 As Integer
        Dim cpkotas As String
        Dim cpkotas2 As String

        monnum = 1
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' Row lines at y 100, 140 and 200 bound the x row and the y row. The vertical line at x 54
        ' separates the label column from the nine value columns, which are 60 px apart.
        g.DrawLine(pen2b, 25, 100, 585, 100)
        g.DrawLine(pen2b, 25, 140, 585, 140)
        g.DrawLine(pen2b, 25, 200, 585, 200)
        g.DrawLine(pen2b, 54, 100, 54, 200)
        br = 1
        g.DrawString("x", fntcc, Brushes.Black, 28, 100 - br)
        g.DrawString("y", fntcc, Brushes.Black, 28, 150 - br)
        br = 6
        Dim ai As Integer, ai2 As Integer
        ' ak is the x step, 1 or 2 because the upper bound of Next is exclusive, so the x row runs
        ' -4..4 or -8..8.
        Dim ak As Integer = rnd.Next(1, 3)
        For i1 = 0 To 8
            ' Non-negative values have no minus sign, so they are shifted 8 px right to line up
            ' with the negative ones.
            If (i1 > 3) Then
                g.DrawString(((i1 - 4) * ak).ToString, fnt, Brushes.Black, 65 + 60 * i1 + 8, 100 + br)
            Else
                g.DrawString(((i1 - 4) * ak).ToString, fnt, Brushes.Black, 65 + 60 * i1, 100 + br)
            End If
        Next
        ' ai is the slope magnitude, 1 to 9, before a random sign is applied.
        ai = rnd.Next(1, 10)
        ai2 = 1
        Do
            ' Next(1,11) gives 1 to 10, so bb1 is -9 to 0; the loop rejects 0, leaving an
            ' intercept between -9 and -1.
            bb1 = rnd.Next(1, 11)
            bb1 = bb1 - 10
        Loop Until bb1 <> 0
        If (rnd.Next(0, 2) < 1) Then
            ai = ai
        Else
            ai = -1 * ai
        End If
        Dim i As Integer
        For d = 0 To 8
            ' Since x = ak*(d-4), this is y = ai*x + bb1. Example: ak 2, ai 3 and bb1 -5 at d 0
            ' give -29.
            i = ai * ak * (d - 4) + bb1
            ' Each extra character moves the text 8 px left to keep numbers roughly centred; -29
            ' has length 3 and is drawn at x 57.
            Select Case i.ToString.Length
                Case 1
                    g.DrawString(i.ToString, fnt, Brushes.Black, 65 + 60 * d + 8, 150 + br)
                Case 2
                    g.DrawString(i.ToString, fnt, Brushes.Black, 65 + 60 * d + 8 - 8, 150 + br)
                Case 3
                    g.DrawString(i.ToString, fnt, Brushes.Black, 65 + 60 * d + 8 - 16, 150 + br)
                Case 4
                    g.DrawString(i.ToString, fnt, Brushes.Black, 65 + 60 * d + 8 - 24, 150 + br)
            End Select

        Next

        ' Picks three distinct columns from 0 to 7, so the last column is never hidden. They are
        ' then sorted ascending with cp(4) as a temporary, so ア, イ, ウ run left to right.
        cp(1) = rnd.Next(0, 8)
        Do
            cp(2) = rnd.Next(0, 8)
        Loop Until (cp(1) <> cp(2))
        If (cp(1) > cp(2)) Then
            cp(4) = cp(2)
            cp(2) = cp(1)
            cp(1) = cp(4)
        End If
        Do
            cp(3) = rnd.Next(0, 8)
        Loop Until (cp(1) <> cp(3)) And (cp(2) <> cp(3))
        ' After the first swap cp(1) < cp(2); these two compare-and-swaps place cp(3) and finish
        ' the sort. Example: 5, 2, 3 becomes 2, 5, 3 and then 2, 3, 5.
        If (cp(3) < cp(2)) Then
            cp(4) = cp(3)
            cp(3) = cp(2)
            cp(2) = cp(4)
        End If
        If (cp(2) < cp(1)) Then
            cp(4) = cp(2)
            cp(2) = cp(1)
            cp(1) = cp(4)
        End If
        ' The white fill covers the number already drawn in that cell before the answer box and
        ' its label are drawn.
        g.FillRectangle(Brushes.White, 63 + 60 * cp(1) - 8, 142, 62, 53)
        g.DrawRectangle(pen1b, 63 + 60 * cp(1), 152, 47, 33)
        g.DrawString(" ア ", fnt, Brushes.Black, 65 + 60 * cp(1) - 11, 150 + br)
        g.FillRectangle(Brushes.White, 63 + 60 * cp(2) - 8, 142, 62, 53)
        g.DrawRectangle(pen1b, 63 + 60 * cp(2), 152, 47, 33)
        g.DrawString(" イ ", fnt, Brushes.Black, 65 + 60 * cp(2) - 11, 150 + br)
        g.FillRectangle(Brushes.White, 63 + 60 * cp(3) - 8, 142, 62, 53)
        g.DrawRectangle(pen1b, 63 + 60 * cp(3), 152, 47, 33)
        g.DrawString(" ウ ", fnt, Brushes.Black, 65 + 60 * cp(3) - 11, 150 + br)
        ' The hidden values use the same formula as the table and are stored as the text answers
        ' for question (1).
        i = ai * ak * (cp(1) - 4) + bb1
        monkotas(1) = i.ToString
        i = ai * ak * (cp(2) - 4) + bb1
        monkotas(2) = i.ToString
        i = ai * ak * (cp(3) - 4) + bb1
        monkotas(3) = i.ToString

        ' Writes a coefficient of 1 or -1 as x or -x; ai is never 0, so one case always matches.
        ' Example: ai -3 with bb1 -2 gives y=-3x-2.
        Select Case ai
            Case Is < -1
                monkotas(4) = "y=" + ai.ToString + "x"
            Case Is = -1
                monkotas(4) = "y=-x"
            Case Is = 1
                monkotas(4) = "y=x"
            Case Is > 1
                monkotas(4) = "y=" + ai.ToString + "x"
        End Select
        ' A negative bb1 already carries its minus sign from ToString; a positive one needs an
        ' explicit plus.
        Select Case bb1
            Case Is < 0
                monkotas(4) = monkotas(4) + bb1.ToString
            Case Is = 0
                monkotas(4) = monkotas(4)
            Case Is > 0
                monkotas(4) = monkotas(4) + "+" + bb1.ToString
        End Select
        ' The question (3) x has magnitude 5*ak to 10*ak-1 (5..9 for ak 1, 10..19 for ak 2), so it
        ' lies outside the table. It gets a random sign, and monkotas(5) holds its y.
        cp(5) = rnd.Next(5 * ak, 10 * ak)
        If (rnd.Next(0, 2) < 1) Then
            cp(5) = cp(5)
        Else
            cp(5) = -1 * cp(5)
        End If
        i = ai * cp(5) + bb1
        monkotas(5) = "y=" + i.ToString
        ' The magnitude check runs before the sign is applied, so abs(cp(6)) always differs from
        ' abs(cp(5)).
        Do
            cp(6) = rnd.Next(5 * ak, 10 * ak)
        Loop Until Math.Abs(cp(5)) <> cp(6)
        If (rnd.Next(0, 2) < 1) Then
            cp(6) = cp(6)
        Else
            cp(6) = -1 * cp(6)
        End If
        i = ai * cp(6) + bb1
        ' Question (4) shows this y value; the expected answer, its x, goes into monkotas(6).
        cpkotas2 = "y=" + i.ToString
        monkotas(6) = "x=" + cp(6).ToString

        PictureBox1.Image = img
        cpkotas = "　下の表は，yがxの１次関数のものである。問いに答えなさい。"

        ' The question lines are passed to gyou2 at fixed positions, 95 px apart below the table.
        gyou2(0, 0, "１．", 5)
        gyou2(30, 0, cpkotas, 20)

        gyou2(20, 220, "(1)　ア～ウの値を求めなさい。", 25)
        gyou2(20, 315, "(2)  yをxの式で表しなさい。", 25)
        gyou2(20, 410, "(3)  x=" + cp(5).ToString + "のときのyの値を求めなさい。", 25)
        gyou2(20, 505, "(4)  " + cpkotas2 + "のときのxの値を求めなさい。", 25)

    End Sub
    ''' <summary>
    ''' Each click draws a new random problem 2 through mon2.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        mon2()

    End Sub
    ''' <summary>
    ''' Builds problem 2 with the same layout, x fixed at -4..4, and y = (ai/ai2)x + bb1/bo4 with
    ''' fractional slope and intercept. Each y is formed as one fraction (ai*x*bo4 +
    ''' bb1*ai2)/(ai2*bo4) and reduced. Non-integer results are written as a sign plus #num/den#
    ''' through gyou2. Answers go to monkotas(7) to monkotas(12), and monnum is set to 2.
    ''' </summary>
    Public Sub mon2()
        Dim br As Integer
        Dim cp(10) As Integer
        Dim bb1 As Integer
        Dim cpkotas As String
        Dim cpkotas2 As String

        monnum = 2
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawLine(pen2b, 25, 100, 585, 100)
        g.DrawLine(pen2b, 25, 140, 585, 140)
        g.DrawLine(pen2b, 25, 200, 585, 200)
        g.DrawLine(pen2b, 54, 100, 54, 200)
        br = 1
        g.DrawString("x", fntcc, Brushes.Black, 28, 100 - br)
        g.DrawString("y", fntcc, Brushes.Black, 28, 150 - br)
        br = 6
        Dim ai As Integer, ai2 As Integer
        Dim ak As Integer = 1
        Dim bo2 As Integer, bo As Integer, bo3 As Integer, bo4 As Integer
        For i1 = 0 To 8
            If (i1 > 3) Then
                g.DrawString(((i1 - 4) * ak).ToString, fnt, Brushes.Black, 65 + 60 * i1 + 8, 100 + br)
            Else
                g.DrawString(((i1 - 4) * ak).ToString, fnt, Brushes.Black, 65 + 60 * i1, 100 + br)
            End If
        Next
        ' Draws a numerator of 1..5 and a denominator of 1..9 and divides both by their largest
        ' common divisor, found by scanning 1..10. It retries while the reduced pair is equal,
        ' which only happens for 1/1, so the slope magnitude is never 1.
        Do
            ai = rnd.Next(1, 6)
            ai2 = rnd.Next(1, 10)
            bo3 = 1
            For w = 1 To 10
                If (ai Mod w = 0) And (ai2 Mod w = 0) Then
                    bo3 = w
                End If
            Next
            ai = ai / bo3
            ai2 = ai2 / bo3
        Loop Until (ai <> ai2)
        If (rnd.Next(0, 2) < 1) Then
            ai = ai
        Else
            ai = -1 * ai
        End If

        ' bb1/bo4 is the intercept, and bo4 is drawn from a set tied to ai2. It is 2, 4 or 8 for
        ' ai2 4 or 8 (6 is also allowed for ai2 2) and 3, 6 or 9 for ai2 3, 6 or 9. It equals ai2
        ' for 5 and 7 and is any of 1..9 for ai2 1. For ai2 2, bb1 is redrawn from 1..9.
        bb1 = rnd.Next(1, 9)
        Select Case ai2
            Case 1
                bo4 = rnd.Next(1, 10)
            Case 2
                bb1 = rnd.Next(1, 10)
                Select Case rnd.Next(0, 4)
                    Case 0
                        bo4 = 2
                    Case 1
                        bo4 = 4
                    Case 2
                        bo4 = 6
                    Case 3
                        bo4 = 8
                End Select
            Case 3
                Select Case rnd.Next(0, 3)
                    Case 0
                        bo4 = 3
                    Case 1
                        bo4 = 6
                    Case 2
                        bo4 = 9
                End Select
            Case 4
                Select Case rnd.Next(0, 3)
                    Case 0
                        bo4 = 2
                    Case 1
                        bo4 = 4
                    Case 2
                        bo4 = 8
                End Select
            Case 5
                bo4 = 5
            Case 6
                Select Case rnd.Next(0, 3)
                    Case 0
                        bo4 = 3
                    Case 1
                        bo4 = 6
                    Case 2
                        bo4 = 9
                End Select
            Case 7
                bo4 = 7
            Case 8
                Select Case rnd.Next(0, 3)
                    Case 0
                        bo4 = 2
                    Case 1
                        bo4 = 4
                    Case 2
                        bo4 = 8
                End Select
            Case 9
                Select Case rnd.Next(0, 3)
                    Case 0
                        bo4 = 3
                    Case 1
                        bo4 = 6
                    Case 2
                        bo4 = 9
                End Select
        End Select
        ' Reduces the intercept, then gives it a random sign; bb1 is never 0 because it starts at
        ' 1 or more.
        bo3 = 1
        For w = 1 To 10
            If (bb1 Mod w = 0) And (bo4 Mod w = 0) Then
                bo3 = w
            End If
        Next
        bb1 = bb1 / bo3
        bo4 = bo4 / bo3
        If (rnd.Next(0, 2) < 1) Then
            bb1 = bb1
        Else
            bb1 = -1 * bb1
        End If

        Dim i As Integer
        Dim i2 As Integer
        Dim bs As Integer, bd As String
        For d = 0 To 8
            ' These are the numerator and denominator of y at x = d-4. If i is 0, every h divides
            ' it, so the scan ends with bo3 = i2 (at most 81, within the limit of 100) and 0 is
            ' shown as a whole number.
            i = ai * ak * (d - 4) * bo4 + bb1 * ai2
            i2 = ai2 * bo4
            bo3 = 1
            ' Keeps the largest h from 1 to 100 that divides both values. Mod is 0 for negative
            ' multiples too, so the sign stays with i. Example: ai 2, ai2 3, bb1 2, bo4 3 at d 1
            ' gives -12/9, which reduces by 3 to -4/3.
            For h = 1 To 100
                If (i Mod h = 0) And (i2 Mod h = 0) Then
                    bo3 = h
                End If
            Next
            i = i / bo3
            i2 = i2 / bo3
            bo = i.ToString.Length
            bo2 = i2.ToString.Length
            If (i2 = 1) Then
                Select Case i.ToString.Length
                    Case 1
                        g.DrawString(i.ToString, fnt, Brushes.Black, 65 + 60 * d + 8, 150 + br)
                    Case 2
                        g.DrawString(i.ToString, fnt, Brushes.Black, 65 + 60 * d + 8 - 8, 150 + br)
                    Case 3
                        g.DrawString(i.ToString, fnt, Brushes.Black, 65 + 60 * d + 8 - 16, 150 + br)
                    Case 4
                        g.DrawString(i.ToString, fnt, Brushes.Black, 65 + 60 * d + 8 - 24, 150 + br)
                End Select
            Else
                If (i >= 0) Then
                    bd = ""
                Else
                    bd = "-"
                End If
                ' The character width uses whichever of numerator and denominator is wider. For a
                ' negative numerator it uses the numerator's length, which already includes the
                ' minus, plus one. Example: -4/3 gives bs 3 and an offset of 16 px to the left.
                If (i > i2) Then
                    bs = bo
                Else
                    bs = bo2
                End If
                If (i < 0) Then
                    bs = bo + 1
                End If
                Select Case bs
                    Case 1
                        gyou2(65 + 60 * d + 8, 145, bd + "#" + Math.Abs(i).ToString + "/" + i2.ToString + "#", 5)
                    Case 2
                        gyou2(65 + 60 * d + 8 - 8, 145, bd + "#" + Math.Abs(i).ToString + "/" + i2.ToString + "#", 5)
                    Case 3
                        gyou2(65 + 60 * d + 8 - 16, 145, bd + "#" + Math.Abs(i).ToString + "/" + i2.ToString + "#", 5)
                    Case 4
                        gyou2(65 + 60 * d + 8 - 24, 145, bd + "#" + Math.Abs(i).ToString + "/" + i2.ToString + "#", 5)
                    Case 5
                        gyou2(65 + 60 * d + 8 - 32, 145, bd + "#" + Math.Abs(i).ToString + "/" + i2.ToString + "#", 5)
                End Select
            End If
        Next

        ' Chooses and sorts three hidden columns the same way as mon1.
        cp(1) = rnd.Next(0, 8)
        Do
            cp(2) = rnd.Next(0, 8)
        Loop Until (cp(1) <> cp(2))
        If (cp(1) > cp(2)) Then
            cp(4) = cp(2)
            cp(2) = cp(1)
            cp(1) = cp(4)
        End If
        Do
            cp(3) = rnd.Next(0, 8)
        Loop Until (cp(1) <> cp(3)) And (cp(2) <> cp(3))
        If (cp(3) < cp(2)) Then
            cp(4) = cp(3)
            cp(3) = cp(2)
            cp(2) = cp(4)
        End If
        If (cp(2) < cp(1)) Then
            cp(4) = cp(2)
            cp(2) = cp(1)
            cp(1) = cp(4)
        End If
        g.FillRectangle(Brushes.White, 63 + 60 * cp(1) - 8, 142, 62, 53)
        g.DrawRectangle(pen1b, 63 + 60 * cp(1), 152, 47, 33)
        g.DrawString(" ア ", fnt, Brushes.Black, 65 + 60 * cp(1) - 11, 150 + br)
        g.FillRectangle(Brushes.White, 63 + 60 * cp(2) - 8, 142, 62, 53)
        g.DrawRectangle(pen1b, 63 + 60 * cp(2), 152, 47, 33)
        g.DrawString(" イ ", fnt, Brushes.Black, 65 + 60 * cp(2) - 11, 150 + br)
        g.FillRectangle(Brushes.White, 63 + 60 * cp(3) - 8, 142, 62, 53)
        g.DrawRectangle(pen1b, 63 + 60 * cp(3), 152, 47, 33)
        g.DrawString(" ウ ", fnt, Brushes.Black, 65 + 60 * cp(3) - 11, 150 + br)
        ' Each hidden value is rebuilt and reduced exactly as in the table, so the stored answer
        ' matches the covered cell.
        i = ai * ak * (cp(1) - 4) * bo4 + bb1 * ai2
        i2 = ai2 * bo4
        bo3 = 1
        For h = 1 To 100
            If (i Mod h = 0) And (i2 Mod h = 0) Then
                bo3 = h
            End If
        Next
        i = i / bo3
        i2 = i2 / bo3
        If (i < 0) Then
            bd = "-"
        Else
            bd = ""
        End If
        If (i2 = 1) Then
            monkotas(7) = i.ToString
        Else
            monkotas(7) = bd + "#" + Math.Abs(i).ToString + "/" + i2.ToString + "#"
        End If

        i = ai * ak * (cp(2) - 4) * bo4 + bb1 * ai2
        i2 = ai2 * bo4
        bo3 = 1
        For h = 1 To 100
            If (i Mod h = 0) And (i2 Mod h = 0) Then
                bo3 = h
            End If
        Next
        i = i / bo3
        i2 = i2 / bo3
        If (i < 0) Then
            bd = "-"
        Else
            bd = ""
        End If
        If (i2 = 1) Then
            monkotas(8) = i.ToString
        Else
            monkotas(8) = bd + "#" + Math.Abs(i).ToString + "/" + i2.ToString + "#"
        End If
        i = ai * ak * (cp(3) - 4) * bo4 + bb1 * ai2
        i2 = ai2 * bo4
        bo3 = 1
        For h = 1 To 100
            If (i Mod h = 0) And (i2 Mod h = 0) Then
                bo3 = h
            End If
        Next
        i = i / bo3
        i2 = i2 / bo3
        If (i < 0) Then
            bd = "-"
        Else
            bd = ""
        End If
        If (i2 = 1) Then
            monkotas(9) = i.ToString
        Else
            monkotas(9) = bd + "#" + Math.Abs(i).ToString + "/" + i2.ToString + "#"
        End If

        ' Reduces slope and intercept once more with the same scan before the formula is
        ' formatted.
        bo3 = 1
        For h = 1 To 100
            If (ai Mod h = 0) And (ai2 Mod h = 0) Then
                bo3 = h
            End If
        Next
        ai = ai / bo3
        ai2 = ai2 / bo3
        bo3 = 1
        For h = 1 To 100
            If (bb1 Mod h = 0) And (bo4 Mod h = 0) Then
                bo3 = h
            End If
        Next
        bb1 = bb1 / bo3
        bo4 = bo4 / bo3

        ' An integer slope uses the x and -x forms; otherwise the slope is written as a signed
        ' fraction before x. Example: ai -2 with ai2 3 gives y=-#2/3#x.
        If (ai2 = 1) Then
            Select Case ai
                Case Is < -1
                    monkotas(10) = "y=" + ai.ToString + "x"
                Case Is = -1
                    monkotas(10) = "y=-x"
                Case Is = 1
                    monkotas(10) = "y=x"
                Case Is > 1
                    monkotas(10) = "y=" + ai.ToString + "x"
            End Select
        Else
            If (ai >= 0) Then
                bd = ""
            Else
                bd = "-"
            End If
            monkotas(10) = "y=" + bd + "#" + Math.Abs(ai).ToString + "/" + ai2.ToString + "#x"
        End If

        ' A fractional intercept gets an explicit + or - and its magnitude as #num/den#; for
        ' example, bb1 2 with bo4 3 appends +#2/3#.
        If (bo4 = 1) Then
            Select Case bb1
                Case Is < 0
                    monkotas(10) = monkotas(10) + bb1.ToString
                Case Is = 0
                    monkotas(10) = monkotas(10)
                Case Is > 0
                    monkotas(10) = monkotas(10) + "+" + bb1.ToString
            End Select
        Else
            If (bb1 = 0) Then
                monkotas(10) = monkotas(10)
            Else
                If (bb1 >= 0) Then
                    bd = "+"
                Else
                    bd = "-"
                End If
                monkotas(10) = monkotas(10) + bd + "#" + Math.Abs(bb1).ToString + "/" + bo4.ToString + "#"
            End If
        End If

        ' The question (3) x is a multiple of ai2 (1 to 10 times, random sign), so the slope term
        ' is a whole number. The reduced y is stored as the answer in monkotas(11).
        cp(5) = ai2 * rnd.Next(1, 11)
        If (rnd.Next(0, 2) < 1) Then
            cp(5) = cp(5)
        Else
            cp(5) = -1 * cp(5)
        End If
        i = ai * cp(5) * bo4 + bb1 * ai2
        i2 = ai2 * bo4
        bo3 = 1
        For h = 1 To 100
            If (i Mod h = 0) And (i2 Mod h = 0) Then
                bo3 = h
            End If
        Next
        i = i / bo3
        i2 = i2 / bo3
        If (i < 0) Then
            bd = "-"
        Else
            bd = ""
        End If
        If (i2 = 1) Then
            monkotas(11) = "y=" + i.ToString
        Else
            monkotas(11) = "y=" + bd + "#" + Math.Abs(i).ToString + "/" + i2.ToString + "#"
        End If

        ' The question (4) x has magnitude 5..19 and differs from abs(cp(5)) because the check
        ' runs before the sign. The reduced y goes into the question text and x goes into
        ' monkotas(12).
        Do
            cp(6) = rnd.Next(5, 20)
        Loop Until Math.Abs(cp(5)) <> cp(6)
        If (rnd.Next(0, 2) < 1) Then
            cp(6) = cp(6)
        Else
            cp(6) = -1 * cp(6)
        End If
        i = ai * cp(6) * bo4 + bb1 * ai2
        i2 = ai2 * bo4
        bo3 = 1
        For h = 1 To 100
            If (i Mod h = 0) And (i2 Mod h = 0) Then
                bo3 = h
            End If
        Next
        i = i / bo3
        i2 = i2 / bo3
        If (i < 0) Then
            bd = "-"
        Else
            bd = ""
        End If
        If (i2 = 1) Then
            cpkotas2 = "y=" + i.ToString
        Else
            cpkotas2 = "y=" + bd + "#" + Math.Abs(i).ToString + "/" + i2.ToString + "#"
        End If
        monkotas(12) = "x=" + cp(6).ToString

        PictureBox1.Image = img
        cpkotas = "　下の表は，yがxの１次関数のものである。問いに答えなさい。"

        gyou2(0, 0, "２．", 5)
        gyou2(30, 0, cpkotas, 20)

        gyou2(20, 220, "(1)　ア～ウの値を求めなさい。", 25)
        gyou2(20, 315, "(2)  yをxの式で表しなさい。", 25)
        gyou2(20, 410, "(3)  x=" + cp(5).ToString + "のときのyの値を求めなさい。", 25)
        gyou2(20, 505, "(4)  " + cpkotas2 + "のときのxの値を求めなさい。", 25)

    End Sub

    ''' <summary>
    ''' Each click runs mon3.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        mon3()

    End Sub
End Class
