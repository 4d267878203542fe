' Draws a dashed curved arc between two points and writes a label beside the middle of the arc.
' GSenatai works out every point from the segment's angle and length. It chooses the label text
' and layout from modori, and draws on pg only when write is True. For modori 0 to 3 it returns
' the segment length divided by bai. It shares pg, npen, pen2b, fnt1 and fntcc with the rest of
' the class, and it assigns a dash pattern to npen on every call.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Form71
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The arc bulges to one side of AB, chosen by syurui (1 versus any other value), and the label
    ''' goes on that same side. For modori 0 to 3 the result is CInt(ch1 / bai), which uses banker's
    ''' rounding. Any other modori leaves the function variable unset, so the function returns 0 and
    ''' draws no label. bai must be nonzero, because CInt of the infinite quotient throws an
    ''' OverflowException.
    ''' </summary>
    Public Function GSenatai(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean, ByVal modori As Integer, ByVal write As Boolean) As Integer
        Dim th, th1, th2 As Single
        Dim ch1, ch2, ch3, ch4, ch5, ch6, ch7, ch8 As Integer
        Dim xs, ys As Integer
        Dim age, agec As String
        Dim sa, ix, x1, x2, x3, x4, x5, x6, x7, x8 As Integer
        Dim x9, x10, x11, x12, x13, x14, x15 As Integer
        Dim ra1 As Integer
        Dim bunx, bunw, buny, bunn As Integer
        ' This is the segment midpoint, used only to test whether the label anchor lies too close
        ' to it.
        Dim xm As Integer = CInt((ax + bx) / 2)
        Dim ym As Integer = CInt((ay + by) / 2)
        ' The pattern is set on the shared pen before the write check, so the pen keeps it even
        ' when nothing is drawn.
        npen.DashPattern = New Single() {4, 4, 4, 4}
        ' th is AB's direction in degrees, ch1 is its rounded length, and ch2 to ch4 are one, two
        ' and three sevenths of ch1. For example, A(0,0) and B(700,0) give th 0, ch1 700, ch2 100,
        ' ch3 200 and ch4 300.
        th = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        ch1 = CInt(Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2))
        ch2 = CInt(ch1 / 7)
        ch3 = CInt(ch1 * 2 / 7)
        ch4 = CInt(ch1 * 3 / 7)
        ' th1 and th2 are the angles whose tangents are 80/ch1 and 110/ch1. For ch1 700 they are
        ' about 6.52 and 8.93 degrees, which puts the 3/7 curve point about 34 units off the
        ' segment.
        th1 = Math.Abs(Math.Atan2(80, ch1) * 180 / Math.PI)
        th2 = Math.Abs(Math.Atan2(110, ch1) * 180 / Math.PI)
        ' Each branch builds three points out from A at 1/7, 2/7 and 3/7 of the length, turned off
        ' AB by 1.5, 1.2 and 1.0 times th1. It builds their mirror images from B along the reverse
        ' direction (180 + th), so the eight curve points are symmetric about the perpendicular
        ' bisector. syurui 1 adds the offsets to th and any other value subtracts them, which
        ' flips the bulge.
        If syurui = 1 Then
            ch5 = CInt(ax + ch2 * Math.Cos((th + th1 * 1.5) / 180 * Math.PI))
            ch6 = CInt(ay + ch2 * Math.Sin((th + th1 * 1.5) / 180 * Math.PI))
            ch7 = CInt(ax + ch3 * Math.Cos((th + th1 * 1.2) / 180 * Math.PI))
            ch8 = CInt(ay + ch3 * Math.Sin((th + th1 * 1.2) / 180 * Math.PI))
            xs = CInt(ax + ch4 * Math.Cos((th + th1 * 1) / 180 * Math.PI))
            ys = CInt(ay + ch4 * Math.Sin((th + th1 * 1) / 180 * Math.PI))
            x1 = CInt(bx + ch4 * Math.Cos((180 + th - th1 * 1) / 180 * Math.PI))
            x2 = CInt(by + ch4 * Math.Sin((180 + th - th1 * 1) / 180 * Math.PI))
            x3 = CInt(bx + ch3 * Math.Cos((180 + th - th1 * 1.2) / 180 * Math.PI))
            x4 = CInt(by + ch3 * Math.Sin((180 + th - th1 * 1.2) / 180 * Math.PI))
            x5 = CInt(bx + ch2 * Math.Cos((180 + th - th1 * 1.5) / 180 * Math.PI))
            x6 = CInt(by + ch2 * Math.Sin((180 + th - th1 * 1.5) / 180 * Math.PI))
            ' (x7, x9) and (x8, x10) are 3/7 points at the wider angle th2. They are not on the
            ' curve and serve only to place the label beyond the arc.
            x7 = CInt(ax + ch4 * Math.Cos((th + th2 * 1) / 180 * Math.PI))
            x9 = CInt(ay + ch4 * Math.Sin((th + th2 * 1) / 180 * Math.PI))
            x8 = CInt(bx + ch4 * Math.Cos((180 + th - th2 * 1) / 180 * Math.PI))
            x10 = CInt(by + ch4 * Math.Sin((180 + th - th2 * 1) / 180 * Math.PI))
        Else
            ch5 = CInt(ax + ch2 * Math.Cos((th - th1 * 1.5) / 180 * Math.PI))
            ch6 = CInt(ay + ch2 * Math.Sin((th - th1 * 1.5) / 180 * Math.PI))
            ch7 = CInt(ax + ch3 * Math.Cos((th - th1 * 1.2) / 180 * Math.PI))
            ch8 = CInt(ay + ch3 * Math.Sin((th - th1 * 1.2) / 180 * Math.PI))
            xs = CInt(ax + ch4 * Math.Cos((th - th1 * 1) / 180 * Math.PI))
            ys = CInt(ay + ch4 * Math.Sin((th - th1 * 1) / 180 * Math.PI))
            x1 = CInt(bx + ch4 * Math.Cos((180 + th + th1 * 1) / 180 * Math.PI))
            x2 = CInt(by + ch4 * Math.Sin((180 + th + th1 * 1) / 180 * Math.PI))
            x3 = CInt(bx + ch3 * Math.Cos((180 + th + th1 * 1.2) / 180 * Math.PI))
            x4 = CInt(by + ch3 * Math.Sin((180 + th + th1 * 1.2) / 180 * Math.PI))
            x5 = CInt(bx + ch2 * Math.Cos((180 + th + th1 * 1.5) / 180 * Math.PI))
            x6 = CInt(by + ch2 * Math.Sin((180 + th + th1 * 1.5) / 180 * Math.PI))
            x7 = CInt(ax + ch4 * Math.Cos((th - th2 * 1) / 180 * Math.PI))
            x9 = CInt(ay + ch4 * Math.Sin((th - th2 * 1) / 180 * Math.PI))
            x8 = CInt(bx + ch4 * Math.Cos((180 + th + th2 * 1) / 180 * Math.PI))
            x10 = CInt(by + ch4 * Math.Sin((180 + th + th2 * 1) / 180 * Math.PI))
        End If
        ' The label anchor is the midpoint of the two wider points. With A(0,0), B(700,0) and
        ' syurui 1, x7 is about 296.4, x8 about 403.6 and both y values about 46.6, so (x11, x12)
        ' becomes (350, 47).
        x11 = CInt((x7 + x8) / 2)
        x12 = CInt((x9 + x10) / 2)
        ' An anchor closer than about 31.6 units to the midpoint (squared distance under 1000) has
        ' only its x offset stretched 1.8 times. On a horizontal segment x11 equals xm, so the
        ' anchor does not move.
        If (x11 - xm) ^ 2 + (x12 - ym) ^ 2 < 1000 Then x11 = CInt((x11 - xm) * 1.8 + xm)
        ' This shifts the anchor 10 units in x according to syurui. Several label branches below
        ' then shift it back the other way.
        If syurui = 1 Then
            x11 = x11 - 10
        Else
            x11 = x11 + 10
        End If
        agec = ""
        ' modori picks the label. Case 0 writes sh, case 1 writes the rounded length, case 2
        ' writes sh and typesets "#num/den#" fractions, and case 3 writes the rounded length
        ' without the extra sideways shift. When sen is True, "cm" follows the label.
        Select Case modori
            Case 0
                age = sh
                If sen = True Then agec = "cm"
                Dim heno As String
                heno = age + agec
                ' sa is half the label width at 15 units per character, used to centre the text on
                ' x11. For example, "12cm" gives sa = CInt(4 / 2 * 15) = 30.
                sa = CInt(heno.Length / 2 * 15)
                If write = True Then
                    ' Under binary string comparison this holds when sh begins with a lowercase
                    ' ASCII letter. Such labels use fntcc, sit 6 units higher, and move 20 units
                    ' against the earlier 10-unit nudge.
                    If sh >= "a" And age < "{" Then
                        If syurui = 1 Then
                            x11 = x11 + 20
                        Else
                            x11 = x11 - 20
                        End If
                        pg.DrawString(age, fntcc, Brushes.Black, x11 - sa, x12 - 18)
                        pg.DrawString(agec, fnt1, Brushes.Black, x11 - sa + age.Length * 15 + 2, x12 - 12)
                    Else
                        ' Other labels are drawn one character at a time, 14 units apart. A "√"
                        ' takes 19 units and records in x14 where its overline starts. Each pass
                        ' drops the first character, so VB.Left always reads the next one.
                        age = sh
                        x13 = x11 - sa : x14 = 0 : x15 = 0
                        For ix = 1 To age.Length
                            If VB.Left(age, 1) = "√" Then
                                pg.DrawString("√", fnt1, Brushes.Black, x13, x12 - 12)
                                x13 = x13 + 14 + 5 : x14 = x13
                            Else
                                pg.DrawString(VB.Left(age, 1), fnt1, Brushes.Black, x13, x12 - 12)
                                x13 = x13 + 14
                            End If
                            age = age.Substring(1)
                        Next ix
                        ' The overline runs from after the last "√" to 7 units past the final
                        ' character, and it is skipped when no "√" was found. agec stays empty
                        ' unless sen is True.
                        x15 = x13 + 7
                        If x14 <> 0 Then
                            pg.DrawLine(pen2b, x14, x12 - 12 + 2, x15, x12 - 12 + 1)
                        End If
                        pg.DrawString(agec, fnt1, Brushes.Black, x13 + 5, x12 - 12)
                    End If
                End If

                ' The result is the unrounded length over bai, converted by CInt.
                GSenatai = CInt(ch1 / bai)
            Case 1
                ' Math.Round uses banker's rounding here, so a length of 25 with bai 10 shows "2".
                ' CInt gives the same 2 for the return value.
                age = Math.Round(ch1 / bai).ToString
                If sen = True Then agec = "cm"
                Dim heno As String
                heno = age + agec
                sa = CInt(heno.Length / 2 * 15)
                If write = True Then
                    ' Moving 20 units against the earlier 10-unit nudge leaves the label a net 10
                    ' units to the other side.
                    If syurui = 1 Then
                        x11 = x11 + 20
                    Else
                        x11 = x11 - 20
                    End If
                    If age >= "a" And age < "{" Then
                        pg.DrawString(age, fntcc, Brushes.Black, x11 - sa, x12 - 18)
                        pg.DrawString(agec, fnt1, Brushes.Black, x11 - sa + age.Length * 15 + 2, x12 - 12)
                    Else
                        pg.DrawString(age, fnt1, Brushes.Black, x11 - sa, x12 - 12)
                        pg.DrawString(agec, fnt1, Brushes.Black, x11 - sa + age.Length * 15, x12 - 12)
                    End If
                End If
                GSenatai = CInt(ch1 / bai)
            Case 2
                age = sh
                If sen = True Then agec = "cm"
                Dim heno As String
                heno = age + agec
                sa = CInt(heno.Length / 2 * 15)
                If write = True Then
                    ' A label starting with "#" is typeset as a fraction, with bunw as the running
                    ' x offset starting at 0. buny is x12 - 9. The numerator is drawn at buny -
                    ' 13, the denominator at buny + 11 and the bar at buny + 13.
                    If VB.Left(age, 1) = "#" Then
                        age = sh
                        bunx = x11 - sa : buny = x12 - 20 + 11
                        ' The leading "#" is stripped, the text before "/" becomes m_b1, and the
                        ' text up to the next "#" becomes m_b2, so "#3/4#" gives "3" and "4". sh
                        ' must contain "/" and a closing "#". Otherwise IndexOf returns -1 and
                        ' VB.Left throws an ArgumentException.
                        age = age.Remove(0, 1) + " " : ix = age.IndexOf("/")
                        Dim m_b1, m_b2 As String
                        m_b1 = VB.Left(age, ix) : age = age.Remove(0, ix + 1) + "   " + "　" + "  " : ix = age.IndexOf("#")
                        m_b2 = VB.Left(age, ix) : age = age.Remove(0, ix) + "    " + "　" + " "
                        Dim m_b1_n As Integer
                        Dim m_b2_n As Integer
                        Dim kurai As Integer
                        Dim hon As Integer
                        Dim hanbun1 As Integer
                        Dim hanbun2 As Integer
                        Dim hanbun3 As Integer
                        ' A numerator of "0" is drawn alone, and a denominator of "1" shows the
                        ' numerator as a whole number. Neither case draws a bar.
                        If m_b1 = "0" Then
                            pg.DrawString("0", fnt1, Brushes.Black, bunx + bunw, buny)
                            bunw = bunw + 15 : bunn = bunn + 1
                        ElseIf m_b2 = "1" Then
                            pg.DrawString(m_b1, fnt1, Brushes.Black, bunx + bunw, buny)
                            bunw = bunw + m_b1.Length * 15
                            bunn = bunn + m_b1.ToString.Length
                        Else
                            ' A numerator shorter than the denominator moves right 7 units per
                            ' missing character so it is centred. For example, "1/12" gives m_b1_n
                            ' 7 and m_b2_n 31, and the bar runs from bunx + 5 to bunx + 38.
                            If m_b1.ToString.Length < m_b2.ToString.Length Then
                                m_b1_n = (m_b2.ToString.Length - m_b1.ToString.Length) * 7
                                pg.DrawString(m_b1.ToString, fnt1, Brushes.Black, bunx + bunw + 5 + m_b1_n, buny - 13)
                                pg.DrawString(m_b2.ToString, fnt1, Brushes.Black, bunx + bunw + 5, 23 + buny - 12)
                                m_b2_n = m_b2.ToString.Length * 13 + 5
                                pg.DrawLine(pen2b, bunx + bunw + 5, 25 + buny - 12, bunx + bunw + m_b2_n + 7, 25 + buny - 12)
                                bunn = bunn + m_b2.ToString.Length + 1
                            Else
                                ' Otherwise the denominator is centred under the numerator.
                                ' Numerator characters advance 14 units each. A "√" advances 17,
                                ' sets hon to widen the bar by 6, sets hanbun3 to push the
                                ' denominator 2 units right, and starts an overline 20 units past
                                ' its left edge.
                                m_b1_n = (m_b1.ToString.Length - m_b2.ToString.Length) * 7
                                kurai = bunx + bunw + 5 : hon = 0 : hanbun1 = 0 : hanbun2 = 0 : hanbun3 = 0
                                For ra1 = 0 To m_b1.Length - 1
                                    If m_b1.Substring(ra1, 1) = "√" Then
                                        pg.DrawString("√", fnt1, Brushes.Black, kurai, buny - 12)
                                        hanbun2 = kurai + 15 + 5
                                        kurai = kurai + 15 + 2 : hon = 6 : hanbun3 = 2
                                    Else
                                        pg.DrawString(m_b1.Substring(ra1, 1), fnt1, Brushes.Black, kurai, buny - 13)
                                        kurai = kurai + 14
                                    End If
                                Next
                                ' The root's overline ends 5 units past the last numerator
                                ' character, 10 units above buny.
                                If hon = 6 Then
                                    hanbun1 = kurai + 5
                                    pg.DrawLine(pen2b, hanbun2, buny - 10, hanbun1, buny - 10)
                                End If
                                pg.DrawString(m_b2.ToString, fnt1, Brushes.Black, bunx + bunw + 5 + m_b1_n + hanbun3, 23 + buny - 12)
                                ' Here the bar length follows the numerator: 13 units per
                                ' character plus 5, plus hon when a root is present.
                                m_b2_n = m_b1.ToString.Length * 13 + 5
                                pg.DrawLine(pen2b, bunx + bunw + 5, 25 + buny - 12, bunx + bunw + m_b2_n + 7 + hon, 25 + buny - 12)
                            End If
                        End If
                        ' "cm" follows the bar's end at the label's baseline. In the "0" and "1"
                        ' branches m_b2_n and hon are still 0, so it sits 12 units past bunw.
                        If sen = True Then
                            pg.DrawString(agec, fnt1, Brushes.Black, bunx + bunw + m_b2_n + 7 + hon + 5, x12 - 12)
                        End If
                    Else
                        ' Labels without "#" follow case 0's layout. Letter labels move 10 units,
                        ' cancelling the earlier nudge, and "cm" is drawn only when sen is True.
                        If sh >= "a" And age < "{" Then
                            If syurui = 1 Then
                                x11 = x11 + 20 - 10
                            Else
                                x11 = x11 - 20 + 10
                            End If
                            pg.DrawString(age, fntcc, Brushes.Black, x11 - sa, x12 - 18)
                            pg.DrawString(agec, fnt1, Brushes.Black, x11 - sa + age.Length * 15 + 2, x12 - 12)
                        Else
                            age = sh
                            x13 = x11 - sa : x14 = 0 : x15 = 0
                            For ix = 1 To age.Length
                                If VB.Left(age, 1) = "√" Then
                                    pg.DrawString("√", fnt1, Brushes.Black, x13, x12 - 12)
                                    x13 = x13 + 14 + 5 : x14 = x13
                                Else
                                    pg.DrawString(VB.Left(age, 1), fnt1, Brushes.Black, x13, x12 - 12)
                                    x13 = x13 + 14
                                End If
                                age = age.Substring(1)
                            Next ix
                            x15 = x13 + 7
                            If x14 <> 0 Then
                                pg.DrawLine(pen2b, x14, x12 - 12 + 2, x15, x12 - 12 + 1)
                            End If
                            If sen = True Then
                                pg.DrawString(agec, fnt1, Brushes.Black, x13 + 5, x12 - 12)
                            End If
                        End If
                    End If
                End If

                GSenatai = CInt(ch1 / bai)
                '`分数
            Case 3
                ' This case matches case 1 but keeps x11 without the 20-unit shift.
                age = Math.Round(ch1 / bai).ToString
                If sen = True Then agec = "cm"
                Dim heno As String
                heno = age + agec
                sa = CInt(heno.Length / 2 * 15)
                If write = True Then
                    If age >= "a" And age < "{" Then
                        pg.DrawString(age, fntcc, Brushes.Black, x11 - sa, x12 - 18)
                        pg.DrawString(agec, fnt1, Brushes.Black, x11 - sa + age.Length * 15 + 2, x12 - 12)
                    Else
                        pg.DrawString(age, fnt1, Brushes.Black, x11 - sa, x12 - 12)
                        pg.DrawString(agec, fnt1, Brushes.Black, x11 - sa + age.Length * 15, x12 - 12)
                    End If
                End If
                GSenatai = CInt(ch1 / bai)
        End Select
        ' The curve passes through A, the three points near A, the three near B, and B. A tension
        ' of 0.2 keeps it close to the straight segments joining those points.
        If write = True Then
            Dim p1 As New Point(ax, ay) : Dim p2 As New Point(ch5, ch6)
            Dim p3 As New Point(ch7, ch8) : Dim p4 As New Point(xs, ys)
            Dim p5 As New Point(x1, x2) : Dim p6 As New Point(x3, x4)
            Dim p7 As New Point(x5, x6) : Dim p8 As New Point(bx, by)
            Dim p() As Point = {p1, p2, p3, p4, p5, p6, p7, p8}
            pg.DrawCurve(npen, p, CSng(0.2))
        End If
        Return GSenatai
    End Function

End Class
