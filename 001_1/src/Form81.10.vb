' Builds two randomized math problems for the form and supplies geometry and drawing helpers:
' right-angle corner marks, integer 3D point rotations, perpendicular constructions and an
' inverse-proportion curve. mon1 and mon2 each record their problem number in the shared monnum,
' paint the shared surfaces g, g2 and g3 white, pick random sizes, draw the figure on g2, copy
' img2 onto g, store answer strings in the shared monkotas array and pass the question text to
' gyou2. mon1 fills monkotas(1) to (5) and mon2 fills (6) to (10). Answer and question strings
' write fractions as '#numerator/denominator#' and units with the '@cm@' markup.
Option Explicit On
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Partial Public Class Form81

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws a right-angle mark on g4 at the vertex (fx2,fy2) between the rays toward (fx1,fy1) and
    ''' (fx3,fy3). It steps e pixels from the vertex along each ray, adds the two step vectors to
    ''' find the mark's fourth corner, and draws the two short sides that meet there, so the rays
    ''' themselves supply the other two sides.
    ''' </summary>
    Public Sub G4rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        Dim ka2 As Integer '赤づまるところの直角の根本の赤の角度
        Dim ka3 As Integer '直角の角の黒の角度

        Dim e As Integer

        e = 20 '直角の黒線の長さ

        '角度を求めてる。
        ka2 = Atan2((fy1 - fy2), (fx1 - fx2)) * 180 / PI
        ka3 = Atan2((fy3 - fy2), (fx3 - fx2)) * 180 / PI

        Dim ax1 As Integer '赤の直角の端っこのx座標
        Dim ay1 As Integer '赤の直角の端っこのy座標
        Dim ax2 As Integer '黒の直角の端っこのx座標
        Dim ay2 As Integer '黒の直角の端っこのy座標
        Dim ax3 As Integer '黒の直角の四つ目の頂点のx座標
        Dim ay3 As Integer '黒の直角の四つ目の頂点のy座標

        ' Example: vertex (100,100) with (fx1,fy1) = (100,50) and (fx3,fy3) = (150,100) gives ka2
        ' = -90 and ka3 = 0. That makes (ax1,ay1) = (100,80), (ax2,ay2) = (120,100) and the corner
        ' (ax3,ay3) = (120,80), a 20-pixel square.
        ax1 = fx2 + e * Cos(ka2 / 180 * PI) '赤の直角側の角のx座標が求まった
        ay1 = fy2 + e * Sin(ka2 / 180 * PI) '赤の直角側の角のy座標が求まった
        ax2 = fx2 + e * Cos(ka3 / 180 * PI) '黒の直角側の角のx座標が求まった
        ay2 = fy2 + e * Sin(ka3 / 180 * PI) '黒の直角側の角のy座標が求まった

        ' The fourth corner is the parallelogram point, so the mark is a square only when the two
        ' rays are perpendicular; otherwise it is a rhombus with 20-pixel sides.
        ax3 = ax1 + ax2 - fx2 '黒の四つ目の頂点のx座標
        ay3 = ay1 + ay2 - fy2 '黒の四つ目の頂点のy座標

        '直線によって四角をつくる
        g4.DrawLine(pen1b, ax1, ay1, ax3, ay3)
        g4.DrawLine(pen1b, ax2, ay2, ax3, ay3)

    End Sub
    ''' <summary>
    ''' Same construction as G4rkaku3, but the mark is drawn onto g instead of g4.
    ''' </summary>
    Public Sub rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        Dim ka2 As Integer '赤づまるところの直角の根本の赤の角度
        Dim ka3 As Integer '直角の角の黒の角度

        Dim e As Integer

        e = 20 '直角の黒線の長さ

        '角度を求めてる。
        ka2 = Atan2((fy1 - fy2), (fx1 - fx2)) * 180 / PI
        ka3 = Atan2((fy3 - fy2), (fx3 - fx2)) * 180 / PI

        Dim ax1 As Integer '赤の直角の端っこのx座標
        Dim ay1 As Integer '赤の直角の端っこのy座標
        Dim ax2 As Integer '黒の直角の端っこのx座標
        Dim ay2 As Integer '黒の直角の端っこのy座標
        Dim ax3 As Integer '黒の直角の四つ目の頂点のx座標
        Dim ay3 As Integer '黒の直角の四つ目の頂点のy座標

        ax1 = fx2 + e * Cos(ka2 / 180 * PI) '赤の直角側の角のx座標が求まった
        ay1 = fy2 + e * Sin(ka2 / 180 * PI) '赤の直角側の角のy座標が求まった
        ax2 = fx2 + e * Cos(ka3 / 180 * PI) '黒の直角側の角のx座標が求まった
        ay2 = fy2 + e * Sin(ka3 / 180 * PI) '黒の直角側の角のy座標が求まった

        ax3 = ax1 + ax2 - fx2 '黒の四つ目の頂点のx座標
        ay3 = ay1 + ay2 - fy2 '黒の四つ目の頂点のy座標

        '直線によって四角をつくる
        g.DrawLine(pen1b, ax1, ay1, ax3, ay3)
        g.DrawLine(pen1b, ax2, ay2, ax3, ay3)

    End Sub
    ''' <summary>
    ''' Same construction and same target g4 as G4rkaku3.
    ''' </summary>
    Public Sub Grkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        Dim ka2 As Integer '赤づまるところの直角の根本の赤の角度
        Dim ka3 As Integer '直角の角の黒の角度

        Dim e As Integer

        e = 20 '直角の黒線の長さ

        '角度を求めてる。
        ka2 = Atan2((fy1 - fy2), (fx1 - fx2)) * 180 / PI
        ka3 = Atan2((fy3 - fy2), (fx3 - fx2)) * 180 / PI

        Dim ax1 As Integer '赤の直角の端っこのx座標
        Dim ay1 As Integer '赤の直角の端っこのy座標
        Dim ax2 As Integer '黒の直角の端っこのx座標
        Dim ay2 As Integer '黒の直角の端っこのy座標
        Dim ax3 As Integer '黒の直角の四つ目の頂点のx座標
        Dim ay3 As Integer '黒の直角の四つ目の頂点のy座標

        ax1 = fx2 + e * Cos(ka2 / 180 * PI) '赤の直角側の角のx座標が求まった
        ay1 = fy2 + e * Sin(ka2 / 180 * PI) '赤の直角側の角のy座標が求まった
        ax2 = fx2 + e * Cos(ka3 / 180 * PI) '黒の直角側の角のx座標が求まった
        ay2 = fy2 + e * Sin(ka3 / 180 * PI) '黒の直角側の角のy座標が求まった

        ax3 = ax1 + ax2 - fx2 '黒の四つ目の頂点のx座標
        ay3 = ay1 + ay2 - fy2 '黒の四つ目の頂点のy座標

        '直線によって四角をつくる
        g4.DrawLine(pen1b, ax1, ay1, ax3, ay3)
        g4.DrawLine(pen1b, ax2, ay2, ax3, ay3)

    End Sub

    ''' <summary>
    ''' Rotates (xx,yy,zz) by an degrees about the line parallel to the z axis through (xx0,yy0),
    ''' keeping z. x, y and z are returned in elements 1 to 3, element 0 stays 0, and each is
    ''' rounded to Integer. Example: centre (0,0,0), point (10,0,5) and an = 90 give (0,10,5).
    ''' </summary>
    Public Function zturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()

        Dim ar2(3) As Integer

        Dim w, v, u As Integer

        w = xx0 + (xx - xx0) * Cos(an * PI / 180) - (yy - yy0) * Sin(an * PI / 180)
        v = yy0 + (xx - xx0) * Sin(an * PI / 180) + (yy - yy0) * Cos(an * PI / 180)
        u = zz

        ar2(1) = w
        ar2(2) = v
        ar2(3) = u

        Return ar2
    End Function
    ''' <summary>
    ''' Rotates in the y–z plane about (yy0,zz0) by an degrees, keeping x, with the same 1-based
    ''' layout and rounding as zturn. Example: centre 0, point (3,10,0) and an = 90 give (3,0,10).
    ''' </summary>
    Public Function xturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()


        Dim ar2(3) As Integer

        Dim x, y, z As Integer

        y = yy0 + (yy - yy0) * Cos(an * PI / 180) - (zz - zz0) * Sin(an * PI / 180)
        z = zz0 + (yy - yy0) * Sin(an * PI / 180) + (zz - zz0) * Cos(an * PI / 180)
        x = xx

        ar2(1) = x
        ar2(2) = y
        ar2(3) = z

        Return ar2
    End Function
    ''' <summary>
    ''' Rotates in the z–x plane about (xx0,zz0), keeping y. At an = 90, a point 10 along +z from
    ''' the centre moves to 10 along +x, and a point 10 along +x moves to z = -10.
    ''' </summary>
    Public Function yturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()


        Dim ar2(3) As Integer

        Dim x, y, z As Integer

        x = xx0 + (xx - xx0) * Cos(an * PI / 180) + (zz - zz0) * Sin(an * PI / 180)
        z = zz0 - (xx - xx0) * Sin(an * PI / 180) + (zz - zz0) * Cos(an * PI / 180)
        y = yy

        ar2(1) = x
        ar2(2) = y
        ar2(3) = z

        Return ar2
    End Function
    ''' <summary>
    ''' Applies zturn by a3, then xturn by a1 on that result, then yturn by a2, all about the same
    ''' centre. Rotations do not commute, so changing this order changes the point. Each stage also
    ''' rounds to Integer, so rounding errors can build up.
    ''' </summary>
    Public Function Turn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal a1 As Integer, ByVal a2 As Integer, ByVal a3 As Integer) As Integer()

        Dim ar2(3) As Integer
        Dim ar3(3) As Integer
        Dim ar4(3) As Integer

        ar2 = zturn(xx0, yy0, zz0, xx, yy, zz, a3)
        ar3 = xturn(xx0, yy0, zz0, ar2(1), ar2(2), ar2(3), a1)
        ar4 = yturn(xx0, yy0, zz0, ar3(1), ar3(2), ar3(3), a2)

        Return ar4


    End Function
    ''' <summary>
    ''' Returns in elements 1 and 2 the foot of the perpendicular from (x3,y3) to the line through
    ''' (x1,y1) and (x2,y2).
    ''' </summary>
    Public Function Tkten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer) As Integer()

        Dim ar(2) As Integer
        Dim tx, ty As Integer

        Dim top, bot As Integer

        ' tx is x1 + ((x3-x1)dx + (y3-y1)dy)·dx/(dx²+dy²), with dx = x2-x1 and dy = y2-y1,
        ' multiplied through by the denominator. The two line points must differ, and the triple
        ' products must fit in Integer.
        top = (y3 - y1) * (x2 - x1) * (y2 - y1) + x3 * (x2 - x1) * (x2 - x1) + x1 * (y2 - y1) * (y2 - y1)
        bot = (y2 - y1) * (y2 - y1) + (x2 - x1) * (x2 - x1)
        tx = top / bot

        ' ty is read off the line at the already rounded tx, so x1 must differ from x2: a vertical
        ' line makes bot zero, and converting the result to Integer throws OverflowException.
        ' Example: line (0,0)-(4,4) and point (4,0) give top 64, bot 32 and tx 2, then ty = 8/4 =
        ' 2.
        top = (y2 - y1) * (tx - x1) + y1 * (x2 - x1)
        bot = x2 - x1
        ty = top / bot

        ar(1) = tx
        ar(2) = ty

        Return ar

    End Function
    ''' <summary>
    ''' Returns in elements 1 and 2 a second point on the line through (cx,cy) that is perpendicular
    ''' to the line through (x1,y1) and (x2,y2), so that perpendicular can be drawn from (cx,cy).
    ''' </summary>
    Public Function Suisen(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal cx As Integer, ByVal cy As Integer) As Integer()

        Dim ar(2) As Integer
        Dim w, v As Integer


        ' A vertical line has a horizontal perpendicular, so any point level with (cx,cy) will do;
        ' here it is 100 pixels to the right.
        If x1 = x2 Then
            w = cx + 100
            v = cy
        Else
            ' The new x is taken from an end point other than cx, so the returned point never
            ' coincides with (cx,cy). The perpendicular slope (x1-x2)/(y2-y1) then gives v, which
            ' needs y1 ≠ y2 on this branch.
            If x1 = cx Then
                w = x2
                v = (x1 - x2) * (x2 - cx) / (y2 - y1) + cy
            Else
                w = x1
                ' Example: line (0,0)-(4,2) and point (2,1) take this branch, giving w = 0 and v =
                ' (-4)(-2)/2 + 1 = 5. The segment (2,1)-(0,5) has slope -2, which is perpendicular
                ' to 1/2.
                v = (x1 - x2) * (x1 - cx) / (y2 - y1) + cy
            End If

        End If

        ar(1) = w
        ar(2) = v


        Return ar

    End Function

    ''' <summary>
    ''' Draws y = a1/x on g2 with its origin at (50+xx, 570+yy) and 50 pixels per unit on both axes,
    ''' then paints white over g2 to the right of, above and below a 500-pixel frame rising from
    ''' that origin.
    ''' </summary>
    Public Sub graphwrite(ByVal xx As Integer, ByVal yy As Integer, ByVal a1 As Single)
        'a1がy=a1 xが無い式で，原点をxx，yyに持ってきてグラフを書く
        Dim gx, gy As Integer
        Dim vx As Integer

        gx = 50
        gy = 570
        vx = 50
        Dim pnk As New Pen(Brushes.Black, 2)

        ' Sample points run from x = 11 down to x = 0.1 units and are denser near the y axis,
        ' where the curve climbs; each pixel height is a1·vx/k. Example: a1 = 12 gives about 55
        ' pixels above the origin at x = 11, 300 at x = 2 and 6000 at x = 0.1, and the white fill
        ' above removes the last of these.
        Dim ax1 As Point = New Point(11 * vx + gx + xx, gy + yy - a1 * vx / 11)
        Dim ax2 As Point = New Point(10 * vx + gx + xx, gy + yy - a1 * vx / 10)
        Dim ax3 As Point = New Point(9 * vx + gx + xx, gy + yy - a1 * vx / 9)
        Dim ax4 As Point = New Point(8 * vx + gx + xx, gy + yy - a1 * vx / 8)
        Dim ax5 As Point = New Point(7 * vx + gx + xx, gy + yy - a1 * vx / 7)
        Dim ax6 As Point = New Point(6 * vx + gx + xx, gy + yy - a1 * vx / 6)
        Dim ax7 As Point = New Point(5 * vx + gx + xx, gy + yy - a1 * vx / 5)
        Dim ax8 As Point = New Point(4 * vx + gx + xx, gy + yy - a1 * vx / 4)
        Dim ax8b As Point = New Point(3.6 * vx + gx + xx, gy + yy - a1 * vx / 3.6)
        Dim ax8c As Point = New Point(3.3 * vx + gx + xx, gy + yy - a1 * vx / 3.3)

        Dim ax9 As Point = New Point(3 * vx + gx + xx, gy + yy - a1 * vx / 3)
        Dim ax9b As Point = New Point(2.6 * vx + gx + xx, gy + yy - a1 * vx / 2.6)
        Dim ax9c As Point = New Point(2.3 * vx + gx + xx, gy + yy - a1 * vx / 2.3)
        Dim ax10 As Point = New Point(2 * vx + gx + xx, gy + yy - a1 * vx / 2)
        Dim ax10b As Point = New Point(1.6 * vx + gx + xx, gy + yy - a1 * vx / 1.6)
        Dim ax10c As Point = New Point(1.3 * vx + gx + xx, gy + yy - a1 * vx / 1.3)

        Dim ax11 As Point = New Point(1 * vx + gx + xx, gy + yy - a1 * vx / 1)
        Dim ax11a As Point = New Point(0.8 * vx + gx + xx, gy + yy - a1 * vx / 0.8)
        Dim ax11b As Point = New Point(0.6 * vx + gx + xx, gy + yy - a1 * vx / 0.6)
        Dim ax11c As Point = New Point(0.4 * vx + gx + xx, gy + yy - a1 * vx / 0.4)
        Dim ax11d As Point = New Point(0.2 * vx + gx + xx, gy + yy - a1 * vx / 0.2)
        Dim ax11e As Point = New Point(0.1 * vx + gx + xx, gy + yy - a1 * vx / 0.1)


        Dim ax As Point() = {ax1, ax2, ax3, ax4, ax5, ax6, ax7, ax8, ax8b, ax8c, ax9, ax9b, ax9c, ax10, ax10b, ax10c, ax11, ax11a, ax11b, ax11c, ax11d, ax11e}
        ' DrawCurve passes a cardinal spline with tension 0.9 through all 22 points, in array
        ' order.
        g2.DrawCurve(pnk, ax, 0.9F) '曲線を描く。

        ' These fills clear everything right of x = gx+xx+503, and everything above y = gy+yy-500
        ' or below y = gy+yy+3 for x from 0 to 600. Anything else drawn there on g2 is erased as
        ' well.
        g2.FillRectangle(Brushes.White, gx + xx + 500 + 3, 0, 600, 600)
        g2.FillRectangle(Brushes.White, 0, 0, 600, gy + yy - 500)
        g2.FillRectangle(Brushes.White, 0, gy + yy + 3, 600, 600)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        mon1()

    End Sub
    ''' <summary>
    ''' Builds problem 1: a c by d cm rectangle ABCD with E on side DC, e cm from D, and P moving
    ''' from B through A to D, where y is the area of triangle BPE against the distance x. It draws
    ''' the figure on g2 with P at a fixed spot, writes the answers to monkotas(1) to (5) and lays
    ''' out the question.
    ''' </summary>
    Public Sub mon1()
        Dim sx, sy, sy2 As Integer
        Dim ao1(5), bo1(5) As Integer
        Dim mon, kaz, ket As String
        Dim a, b, c, d, e As Integer
        Dim n, m As Integer

        monnum = 1

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 1300, 600)
        g2.FillRectangle(Brushes.White, 0, 0, 600, 600)
        mon = ""

        sx = 100
        sy = 100
        '図形を描く
        d = rnd.Next(3, 6) * 2
        Do
            c = rnd.Next(3, 10) * 2
        Loop Until c > d
        Do
            e = rnd.Next(1, 5) * 2
        Loop Until d > e And e >= d / 2
        ' m is pixels per cm, rounded to Integer, so the width m*c stays near 400 pixels; c = 14
        ' gives m = 29 and a 406-pixel width.
        m = 400 / c
        ' Pixel points: 0 is B bottom-left, 1 is A top-left, 2 is D top-right, 3 is C
        ' bottom-right, 4 is E on DC e cm below D, and 5 is a sample P on AB, always drawn 4 cm
        ' below A.
        ao1(0) = sx
        bo1(0) = m * d + sy
        ao1(1) = sx
        bo1(1) = sy
        ao1(2) = sx + m * c
        bo1(2) = sy
        ao1(3) = sx + m * c
        bo1(3) = m * d + sy
        ao1(4) = sx + m * c
        bo1(4) = sy + m * e
        ao1(5) = sx
        bo1(5) = sy + 4 * m

        g2.DrawString("A", fnt, Brushes.Black, ao1(1) - 25, bo1(1) - 25)
        g2.DrawString("B", fnt, Brushes.Black, ao1(0) - 25, bo1(0))
        g2.DrawString("C", fnt, Brushes.Black, ao1(3), bo1(3))
        g2.DrawString("D", fnt, Brushes.Black, ao1(2), bo1(2) - 25)
        g2.DrawString("E", fnt, Brushes.Black, ao1(4), bo1(4) - 13)
        g2.DrawString("P", fnt, Brushes.Black, ao1(5) - 25, bo1(5) - 13)
        Dim n1, m1, n2, m2 As Integer
        ' The hatched triangle B, P, E is the area y that the questions ask about.
        Dim apnts() As Point = {New Point(ao1(0), bo1(0)), New Point(ao1(5), bo1(5)), New Point(ao1(4), bo1(4))}
        Dim b1 As Drawing2D.HatchBrush = _
            New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Color.Gray, Color.White)
        g2.FillPolygon(b1, apnts, Drawing2D.FillMode.Alternate)

        g2.DrawRectangle(pen2b, ao1(1), bo1(1), m * c, m * d)

        g2.DrawLine(pen2b, ao1(0), bo1(0), ao1(4), bo1(4))
        g2.DrawLine(pen2b, ao1(5), bo1(5), ao1(4), bo1(4))

        g.DrawImage(img2, 800, 100, 500, 500)
        'グラフ用紙を書く
        Dim kaz1, kaz2 As String

        kaz1 = ""
        kaz2 = ""
        mon = "　点Pが辺AB上にあるとき，xの変域とyをxの式で答えなさい。"
        ' On AB, BP = x and the height to E is the width c, so y = c·x/2. c is even, so c/2 prints
        ' as a whole number.
        monkotas(1) = "xの変域 0≦x≦" + d.ToString
        monkotas(2) = "y=" + (c / 2).ToString + "x"
        kaz1 = "　点Pが辺AD上にあるとき，xの変域とyをxの式で答えなさい。"
        monkotas(3) = "xの変域 " + d.ToString + "≦x≦" + (d + c).ToString
        ' On AD, with B at the origin, P = (x-d, d) and E = (c, d-e). Half the cross product gives
        ' y = ((e-d)/2)x + d(d+c-e)/2, which equals c·d/2 at x = d and c·e/2 at x = d+c.
        monkotas(4) = "y=" + ((e - d) / 2).ToString + "x+" + (d * (d + c - e) / 2).ToString
        ' The ranges of d and e make e-d either -2 or -4, so the slope is -1 or -2. A slope of -1
        ' would print as '-1x', so that case is rewritten as '-x'.
        If e - d = -2 Then
            monkotas(4) = "y=-x+" + (d * (d + c - e) / 2).ToString
        End If
        ' The area rises from 0 to c*d/2 while P goes from B to A and falls to c*e/2 while P goes
        ' on to D, so an area from c*e/2 up to but not including c*d/2 is reached once on each side.
        n2 = c * d / 2
        m2 = rnd.Next(c * e / 2, n2)
        kaz2 = "　△BPEの面積が" + m2.ToString + "@cm@^になるときのxの値を求めなさい。"
        ' On AB the area is c*x/2, so x = 2*m2/c, reduced. Example: m2=18, c=8 gives 36/8, written
        ' as 9/2.
        n1 = m2 * 2
        m1 = c
        n = 1
        ' Keeps the largest count up to 100 dividing both, their greatest common divisor while
        ' that is at most 100; here 2*m2 is at most 178 and c at most 18.
        For count = 1 To 100
            If ((n1 Mod count = 0) And ((m1 Mod count = 0))) Then
                n = count
            End If
        Next
        n1 = n1 / n
        m1 = m1 / n
        If m1 = 1 Then
            monkotas(5) = "x=" + n1.ToString + "@cm@"
        Else
            monkotas(5) = "x=" + "#" + n1.ToString + "/" + m1.ToString + "#@cm@"
        End If

        ' x on AD solves m2 = ((e-d)/2)x + d(d+c-e)/2, giving x = (2·m2 - d(d+c-e))/(e-d).
        ' Example: c = 8, d = 6, e = 4 and m2 = 18 give -24/-2, which is flipped to 24/2 and
        ' reduced to 12, so monkotas(5) reads 'x=#9/2#@cm@ と x=12@cm@'.
        n1 = 2 * m2 - d * (d + c - e)
        m1 = e - d
        ' e-d is negative, so both signs are flipped to keep the denominator positive for the
        ' divisor loop and the printed fraction.
        If m1 < 0 Then
            m1 = -1 * m1
            n1 = -1 * n1
        End If
        n = 1
        For count = 1 To 100
            If ((n1 Mod count = 0) And ((m1 Mod count = 0))) Then
                n = count
            End If
        Next
        n1 = n1 / n
        m1 = m1 / n

        If m1 = 1 Then
            monkotas(5) = monkotas(5) + " と x=" + n1.ToString + "@cm@"
        Else
            monkotas(5) = monkotas(5) + " と x=" + "#" + n1.ToString + "/" + m1.ToString + "#@cm@"
        End If

        PictureBox1.Image = img

        ket = "　図は横" + c.ToString + "@cm@，縦" + d.ToString + "@cm@の長方形ABCDで，DEの長さが" + e.ToString + "@cm@であった。点Pが頂点Bを出発し，頂点Aを通って頂点Dまで移動するとき，移動した距離をx@cm@，△BPEの面積をy@cm@^としたとき以下の問いに答えなさい。"

        ' Blocks are laid out with gyou2 at fixed offsets: the number and stem at the top, then
        ' (1), (2) and (3) 160 pixels apart.
        gyou2(0, 0, "１．", 5)
        gyou2(20, 0, ket, 45)
        gyou2(50, 120, "(1)", 5)
        gyou2(70, 120, mon, 28)
        gyou2(50, 280, "(2)", 5)
        gyou2(70, 280, kaz1, 28)
        gyou2(50, 440, "(3)", 5)
        gyou2(70, 440, kaz2, 28)

    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        mon2()

    End Sub
    ''' <summary>
    ''' Builds problem 2 from three lines through a y-intercept point (0, s2(1)), an upper point
    ''' (s1(0), s2(0)) and a lower-right point (s1(2), s2(2)): n joins the first two, m the first
    ''' and third, and ℓ the last two. It writes the three equations, the ℓ–m crossing and the
    ''' triangle area to monkotas(6) to (10), draws the lines on g2 and lays out the question.
    ''' </summary>
    Public Sub mon2()

        Dim s1(3) As Integer
        Dim s2(3) As Integer
        Dim mon, mon1_1, mon2_1, mon3_1 As String
        Dim ket, ket2, ket3 As String
        Dim a1, a2, a3, a4, a5, a6, b1, b2, b3, b4, b5, b6 As Integer '答え
        Dim c1, c2, c3, c4, c5, c6 As Integer '答え
        Dim X, Y, Z As Integer
        Dim a, b, c, d, n As Integer
        Dim Ket4, Ket5, mdtk, mdtk2 As String

        monnum = 2

        Dim pen2 As Pen
        pen2 = New Pen(Color.Black, 1)
        pen2.DashStyle = Drawing2D.DashStyle.Dot

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 1300, 600)
        g2.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' s1 holds x coordinates and s2 holds y coordinates. The intercept s2(1) is 5 to 10 below
        ' s2(0), which is 3 to 8, so it ranges from -7 to 3, and the loop rejects 0.
        s1(0) = rnd.Next(3, 9)
        s2(0) = rnd.Next(3, 9)

        s1(1) = 0
        Do
            s2(1) = s2(0) - rnd.Next(5, 11)
        Loop Until s2(1) <> 0

        s1(2) = s1(0) + rnd.Next(2, 5)
        ' s1(2) is 2 to 4 to the right of s1(0), and s2(2) lies strictly between s2(1) and s2(0),
        ' so n and m rise and ℓ falls.
        s2(2) = s2(0) - rnd.Next(1, s2(0) - s2(1))

        ' Slope of n, reduced by the largest common divisor up to 20; for n the rise is at most 10
        ' and the run at most 8.
        n = s2(0) - s2(1)
        a = s1(0) - s1(1)
        If a < 0 Then
            a = -1 * a
            n = -1 * a
        End If
        b = 1
        For count = 1 To 20
            If ((n Mod count = 0) And ((a Mod count = 0))) Then
                b = count
            End If
        Next
        a1 = n / b
        a2 = a / b
        If a2 = 1 Then
            mon1_1 = "y=" + a1.ToString + "x"
            ' A reduced slope of 1 would print as '1x', so it is shortened to 'x'.
            If mon1_1 = "y=1x" Then
                mon1_1 = "y=x"
            End If
            If mon1_1 = "y=1x" Then
                mon1_1 = "y=-x"
            End If

        Else
            If a1 < 0 Then
                mdtk = "-"
            Else
                mdtk = ""
            End If
            mon1_1 = "y=" + mdtk + "#" + Abs(a1).ToString + "/" + a2.ToString + "#x"
        End If

        ' The intercept is appended with its own sign: a negative value brings its '-' and a
        ' positive one gets '+'. The loop above keeps it non-zero.
        b1 = s2(1)
        c1 = 1

        If b1 < 0 Then
            monkotas(6) = mon1_1 + s2(1).ToString
        ElseIf b1 = 0 Then
            monkotas(6) = mon1_1
        ElseIf b1 > 0 Then
            monkotas(6) = mon1_1 + "+" + s2(1).ToString
        End If

        n = s2(2) - s2(1)
        a = s1(2) - s1(1)
        If a < 0 Then
            a = -1 * a
            n = -1 * a
        End If
        b = 1
        For count = 1 To 20
            If ((n Mod count = 0) And ((a Mod count = 0))) Then
                b = count
            End If
        Next
        a3 = n / b
        a4 = a / b
        If a4 = 1 Then
            mon2_1 = "y=" + a3.ToString + "x"
            If mon2_1 = "y=1x" Then
                mon2_1 = "y=x"
            End If
            If mon2_1 = "y=1x" Then
                mon2_1 = "y=-x"
            End If

        Else
            If a3 < 0 Then
                mdtk = "-"
            Else
                mdtk = ""
            End If
            mon2_1 = "y=" + mdtk + "#" + Abs(a3).ToString + "/" + a4.ToString + "#x"
        End If

        ' m shares the intercept s2(1) with n.
        b2 = s2(1)
        c2 = 1
        If b2 < 0 Then
            monkotas(7) = mon2_1 + s2(1).ToString
        ElseIf b2 = 0 Then
            monkotas(7) = mon2_1
        ElseIf b2 > 0 Then
            monkotas(7) = mon2_1 + "+" + s2(1).ToString
        End If

        ' ℓ's slope is negative because s2(2) < s2(0) while s1(2) > s1(0), so its sign is carried
        ' in a5 while a6 stays positive. A slope of -1 is shortened to '-x' below.
        n = s2(2) - s2(0)
        a = s1(2) - s1(0)
        If a < 0 Then
            a = -1 * a
            n = -1 * a
        End If
        b = 1
        For count = 1 To 20
            If ((n Mod count = 0) And ((a Mod count = 0))) Then
                b = count
            End If
        Next
        a5 = n / b
        a6 = a / b
        If a6 = 1 Then
            mon3_1 = "y=" + a5.ToString + "x"
            If mon3_1 = "y=1x" Then
                mon3_1 = "y=x"
            End If
            If mon3_1 = "y=-1x" Then
                mon3_1 = "y=-x"
            End If

        Else
            If a5 < 0 Then
                mdtk = "-"
            Else
                mdtk = ""
            End If

            mon3_1 = "y=" + mdtk + "#" + Abs(a5).ToString + "/" + a6.ToString + "#x"
        End If

        Dim A7 As Integer
        Dim A8 As Integer
        Dim A9 As Integer
        Dim ketka As Integer
        Dim ketko As Integer

        '交点の座標
        n = s2(2) * a6 - a5 * s1(2)
        a = a6
        If a < 0 Then
            a = -1 * a
            n = -1 * a
        End If
        b = 1
        For count = 1 To 100
            If ((n Mod count = 0) And ((a Mod count = 0))) Then
                b = count
            End If
        Next
        A8 = n / b
        A7 = a / b

        mdtk2 = ""
        If A7 = 1 Then
            If A8 < 0 Then
                mdtk2 = A8.ToString
            ElseIf A8 = 0 Then
                mdtk2 = ""
            ElseIf A8 > 0 Then
                mdtk2 = "+" + A8.ToString
            End If
        Else
            If A8 < 0 Then
                mdtk = "-"
            Else
                mdtk = "+"
            End If
            mdtk2 = mdtk + "#" + Abs(A8).ToString + "/" + A7.ToString + "#"
        End If
        monkotas(8) = mon3_1 + mdtk2


        ' The x step A9 is a multiple of a6, so the y change A9·a5/a6 is always a whole number; in
        ' the example, A9 = 6 gives a fall of 9.
        A9 = rnd.Next(2, 5) * a6

        If a5 > 0 Then
            ket2 = (A9 * a5 / a6) & "増加"
        Else
            ket2 = Abs(A9 * a5 / a6) & "減少"
        End If


        ' Ratio of m's slope to n's, (a3/a4)/(a1/a2) = a3·a2/(a4·a1), reduced; both slopes are
        ' positive. Example: 5/6 over 2/1 gives 5/12, which the stem prints as '#5/12#'.
        n = a3 * a2
        a = a4 * a1
        If a < 0 Then
            a = -1 * a
            n = -1 * a
        End If
        b = 1
        For count = 1 To 100
            If ((n Mod count = 0) And ((a Mod count = 0))) Then
                b = count
            End If
        Next
        n = n / b
        a = a / b
        If n < 0 Then
            mdtk = "-"
        Else
            mdtk = ""
        End If
        If a = 1 Then
            mdtk2 = n.ToString
        Else
            mdtk2 = mdtk + "#" + Abs(n).ToString + "/" + a.ToString + "#"
        End If

        ' ℓ and m both pass through (s1(2), s2(2)) by construction, so that point is the crossing
        ' answer.
        monkotas(9) = "(" + s1(2).ToString + "," + s2(2).ToString + ")"

        ' Twice the triangle area: the rectangle from x = 0 to s1(2) and y = s2(1) to s2(0),
        ' doubled, minus twice each of the three corner right triangles. Those triangles fit
        ' because s2(1) < s2(2) < s2(0) and 0 < s1(0) < s1(2). Example: (0,-2), (4,6) and (6,3)
        ' give 96 - 32 - 6 - 30 = 28, an area of 14.
        n = 2 * s1(2) * (s2(0) - s2(1)) - s1(0) * (s2(0) - s2(1)) - (s1(2) - s1(0)) * (s2(0) - s2(2)) - s1(2) * (s2(2) - s2(1))

        ' An odd doubled area is printed as a half, '#n/2#'.
        If n Mod 2 = 0 Then
            monkotas(10) = (n / 2).ToString
        Else
            monkotas(10) = "#" + n.ToString + "/2#"
        End If

        Dim k1, k2 As Integer
        Dim ax(10), ay(10) As Single
        Dim axm, aym As Single

        ' Each line is sampled at x = -1 and x = s1(2)+1, so its drawn segment extends past the
        ' triangle. Points 1 and 2 are the intercept point and (s1(0), s2(0)), which are used for
        ' labels.
        ax(0) = -1
        k1 = a1
        k2 = a2
        ay(0) = (k1 * ax(0) / k2 + s2(1))
        ax(1) = 0
        ay(1) = s2(1)
        ax(2) = s1(0)
        ay(2) = (k1 * ax(2) / k2 + s2(1))
        ax(3) = s1(2) + 1
        ay(3) = (k1 * ax(3) / k2 + s2(1))
        ax(4) = -1
        k1 = a3
        k2 = a4
        ay(4) = (k1 * ax(4) / k2 + s2(1))
        ax(5) = s1(2) + 1
        ay(5) = (k1 * ax(5) / k2 + s2(1))
        ax(6) = -1
        ay(6) = a5 * ax(6) / a6 + A8 / A7
        ax(7) = s1(2) + 1
        ay(7) = a5 * ax(7) / a6 + A8 / A7

        ' The view spans s1(2)+3 units in x, and from s2(1)-2 up to ℓ's intercept plus 2 in y,
        ' each mapped onto 500 pixels; ketka and ketko are the pixel column and row of the origin.
        ' Example: s1(2) = 6, s2(1) = -2 and intercept 12 give axm ≈ 55.6, aym ≈ 27.8, ketka 111
        ' and ketko 489.
        axm = 500 / (s1(2) + 3)
        aym = 500 / (A8 / A7 - s2(1) + 4)

        ketka = 2 * axm
        ketko = 600 - (2 - s2(1)) * aym

        g2.DrawLine(pen1b, ketka, 50, ketka, 600)
        g2.DrawLine(pen1b, 30, ketko, 500, ketko)

        g2.DrawLine(pen2b, ax(0) * axm + ketka, ketko - ay(0) * aym, ax(3) * axm + ketka, ketko - ay(3) * aym)
        g2.DrawLine(pen2b, ax(4) * axm + ketka, ketko - ay(4) * aym, ax(5) * axm + ketka, ketko - ay(5) * aym)
        g2.DrawLine(pen2b, ax(6) * axm + ketka, ketko - ay(6) * aym, ax(7) * axm + ketka, ketko - ay(7) * aym)

        ' White fills trim the lines above the top 50 pixels and to the left of x = -1, where the
        ' sampled segments begin.
        g2.FillRectangle(Brushes.White, 0, 0, 600, 50)
        g2.FillRectangle(Brushes.White, 0, 0, ax(0) * axm + ketka, 600)

        g2.DrawString("O", fntg, Brushes.Black, ketka - 20, ketko) '座標を置く「ー」の表示
        g2.DrawString("x", fntge, Brushes.Black, 500, ketko - 13) '座標を置く「ー」の表示
        g2.DrawString("y", fntge, Brushes.Black, ketka - 8, 25) '座標を置く「ー」の表示

        ' Labels are placed at the mapped pixels: the intercept value, the shared point of ℓ and
        ' n, and each line's name near one end of that line.
        g2.DrawString(s2(1).ToString, fnt, Brushes.Black, ax(1) * axm + ketka, ketko - ay(1) * aym) '座標を置く「ー」の表示
        g2.DrawString("(" + s1(0).ToString + "," + s2(0).ToString + ")", fnt, Brushes.Black, ax(2) * axm + ketka + 10, ketko - ay(2) * aym - 12) '座標を置く「ー」の表示

        g2.DrawString("ℓ", fnt, Brushes.Black, ax(6) * axm + ketka, ketko - ay(6) * aym + 20) '座標を置く「ー」の表示
        g2.DrawString("m", fntge, Brushes.Black, ax(5) * axm + ketka, ketko - ay(5) * aym - 20) '座標を置く「ー」の表示
        g2.DrawString("n", fntge, Brushes.Black, ax(3) * axm + ketka, ketko - ay(3) * aym - 20) '座標を置く「ー」の表示

        'グラフ用紙を書く
        g.DrawImage(img2, 800, 0, 500, 500)

        Ket4 = ""
        Ket5 = ""
        ' mon3_1 held ℓ's slope text, which is already copied into monkotas(8), so it is reused
        ' here for the text of question (3).
        mon3_1 = "" 'あとで誰か入る変数

        Ket4 = "　直線ℓ,m,nの直線の式を求めなさい。"
        Ket5 = "　直線ℓとmの交点の座標を求めなさい。"
        mon3_1 = "　３つの直線に囲まれた三角形の面積を求めなさい。"


        PictureBox1.Image = img

        ' The stem gives the shared point, the intercept, the slope ratio mdtk2, and ℓ's x step A9
        ' with its change ket2, which is enough to recover all three lines.
        ket = "　直線ℓとnは，座標(" + s1(0).ToString + "," + s2(0).ToString + ")で交わり，直線mとnのy軸上の切片は" + s2(1).ToString + "であった。直線mの傾きを直線nの傾きで割ると" + mdtk2 + "になり，直線ℓはxが" + A9.ToString + "増加するとyは" + ket2 + "する。以下の問いに答えなさい。"

        ' Same kind of layout as mon1, with the three questions at 200, 320 and 440.
        gyou2(0, 0, "２．", 5)
        gyou2(20, 0, ket, 27)
        gyou2(50, 200, "(1)", 5)
        gyou2(70, 200, Ket4, 22)
        gyou2(50, 320, "(2)", 5)
        gyou2(70, 320, Ket5, 22)
        gyou2(50, 440, "(3)", 5)
        gyou2(70, 440, mon3_1, 22)


    End Sub
    ''' <summary>
    ''' Each button handler shown only calls its problem builder; Button3 runs mon3.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        mon3()

    End Sub
End Class
