' Draws a dashed, curved dimension arc between two points on the form's drawing surface, writes a
' label beside the arc's middle, and returns the distance divided by a scale. GSenatai finds the
' angle and length from A to B and bends six control points to the side chosen by syurui. It also
' builds a wider pair of points whose midpoint anchors the label. modori chooses the label source
' (caller text or the rounded scaled length) and its layout, including radical overbars and
' stacked fractions. It uses the form members pg, npen, pen2b, fnt1 and fntcc.
Imports System.Math

Partial Public Class Form11
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' ax,ay and bx,by are the arc's end points, bai divides the pixel length, and sen adds a "cm"
    ''' suffix. write=False draws nothing but still returns the value. A modori outside 0–3 draws no
    ''' label and returns 0.
    ''' </summary>
    Function GSenatai(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean, ByVal modori As Integer, ByVal write As Boolean) As Integer
        Dim xc, yc As Integer
        Dim stasa, c, d, e As Single
        Dim shozi, sha As String
        Dim sek As Integer
        Dim c1x, c1y, c2x, c2y, c3x, c3y, c4x, c4y, c5x, c5y, c6x, c6y, c7x, c7y, c8x, c8y As Integer
        Dim sakasa, ker, keso, yousiki As Integer
        Dim ii As Integer
        Dim cx1start As Integer
        Dim litaku As Integer
        Dim sw As Integer
        Dim sw2 As Integer
        Dim sw3 As Integer
        Dim katazuosi As Integer
        Dim katasa As Integer
        Dim shs As String

        ' Assigning the Double quotient to an Integer rounds half to even, so a midpoint of 70.5
        ' becomes 70.
        xc = (ax + bx) / 2
        yc = (ay + by) / 2
        ' This is set before any branch, so the shared pen is changed even when write is False.
        npen.DashPattern = New Single() {4, 4, 4, 4}
        '_____________________________sasikomi________
        stasa = 15
        ' c is the direction from A to B in degrees, in the range -180 to 180. Every control point
        ' below is placed by rotating away from this direction.
        c = Atan2((by - ay), (bx - ax)) * 180 / PI
        ' sakasa is the chord length rounded to an Integer. The three radii are 1/7, 2/7 and 3/7
        ' of it; a 140 px chord gives 20, 40 and 60.
        sakasa = Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        ker = sakasa / 7
        keso = sakasa * 2 / 7
        yousiki = sakasa * 3 / 7
        ' d and e are the angles of a fixed 80 px and 110 px rise over the chord length, so the
        ' arc's bow stays near a constant height as the chord grows. For 140 px, d is about 29.7°
        ' and e about 38.2°.
        d = Math.Abs(Atan2(80, sakasa) * 180 / PI)
        e = Math.Abs(Atan2(110, sakasa) * 180 / PI)
        ' syurui=1 rotates by +d from A and -d from B, which puts all points on one side of the
        ' chord. Any other value mirrors them. The factors 1.5, 1.2 and 1 make the points nearer
        ' the ends lean out more steeply.
        If syurui = 1 Then
            c1x = ax + ker * Cos((c + d * 1.5) / 180 * PI)
            c1y = ay + ker * Sin((c + d * 1.5) / 180 * PI)
            c2x = ax + keso * Cos((c + d * 1.2) / 180 * PI)
            c2y = ay + keso * Sin((c + d * 1.2) / 180 * PI)
            c3x = ax + yousiki * Cos((c + d * 1) / 180 * PI)
            c3y = ay + yousiki * Sin((c + d * 1) / 180 * PI)
            c4x = bx + yousiki * Cos((180 + c - d * 1) / 180 * PI)
            c4y = by + yousiki * Sin((180 + c - d * 1) / 180 * PI)
            c5x = bx + keso * Cos((180 + c - d * 1.2) / 180 * PI)
            c5y = by + keso * Sin((180 + c - d * 1.2) / 180 * PI)
            c6x = bx + ker * Cos((180 + c - d * 1.5) / 180 * PI)
            c6y = by + ker * Sin((180 + c - d * 1.5) / 180 * PI)
            '__________________________________________indopen
            c7x = ax + yousiki * Cos((c + e * 1) / 180 * PI)
            c7y = ay + yousiki * Sin((c + e * 1) / 180 * PI)
            c8x = bx + yousiki * Cos((180 + c - e * 1) / 180 * PI)
            c8y = by + yousiki * Sin((180 + c - e * 1) / 180 * PI)
        Else

            c1x = ax + ker * Cos((c - d * 1.5) / 180 * PI)
            c1y = ay + ker * Sin((c - d * 1.5) / 180 * PI)
            c2x = ax + keso * Cos((c - d * 1.2) / 180 * PI)
            c2y = ay + keso * Sin((c - d * 1.2) / 180 * PI)
            c3x = ax + yousiki * Cos((c - d * 1) / 180 * PI)
            c3y = ay + yousiki * Sin((c - d * 1) / 180 * PI)
            c4x = bx + yousiki * Cos((180 + c + d * 1) / 180 * PI)
            c4y = by + yousiki * Sin((180 + c + d * 1) / 180 * PI)
            c5x = bx + keso * Cos((180 + c + d * 1.2) / 180 * PI)
            c5y = by + keso * Sin((180 + c + d * 1.2) / 180 * PI)
            c6x = bx + ker * Cos((180 + c + d * 1.5) / 180 * PI)
            c6y = by + ker * Sin((180 + c + d * 1.5) / 180 * PI)
            '__________________________________________indopen
            c7x = ax + yousiki * Cos((c - e * 1) / 180 * PI)
            c7y = ay + yousiki * Sin((c - e * 1) / 180 * PI)
            c8x = bx + yousiki * Cos((180 + c + e * 1) / 180 * PI)
            c8y = by + yousiki * Sin((180 + c + e * 1) / 180 * PI)

        End If

        '_____________________________sasikomi________
        katazuosi = (c7x + c8x) / 2
        katasa = (c7y + c8y) / 2
        ' If the anchor lies within about 31.6 px (the square root of 1000) of the chord midpoint,
        ' as happens on short chords, only its x is pushed 1.8 times farther from xc.
        If ((katazuosi - xc) ^ 2 + (katasa - yc) ^ 2) < 1000 Then
            katazuosi = (katazuosi - xc) * 1.8 + xc
        End If
        ' Moves the anchor 10 px in x toward the side the arc bows to.
        If syurui = 1 Then
            katazuosi = katazuosi - 10
        Else
            katazuosi = katazuosi + 10
        End If
        ' shozi stays empty unless sen is True, so the unit suffix and its width are optional.
        shozi = ""
        Select Case modori
            Case 0
                sha = sh
                If sen = True Then shozi = "cm"
                shs = sha + shozi
                ' litaku is half the label's estimated width at stasa (15 px) per character, and
                ' is used to centre the text on the anchor. For "7cm" it is 22.5, which rounds to
                ' 22.
                litaku = shs.Length / 2 * stasa
                If write = True Then
                    ' Text that sorts from "a" up to just before "{" is drawn in fntcc, 6 px
                    ' higher and 20 px farther out, with the suffix placed after it at 15 px per
                    ' character plus 2.
                    If sh >= "a" And sha < "{" Then
                        If syurui = 1 Then
                            katazuosi = katazuosi + 20
                        Else
                            katazuosi = katazuosi - 20
                        End If
                        pg.DrawString(sha, fntcc, Brushes.Black, katazuosi - litaku, katasa - 18)
                        pg.DrawString(shozi, fnt1, Brushes.Black, katazuosi - litaku + sha.Length * stasa + 2, katasa - 12)
                    Else
                        ' Otherwise the text is laid out one character at a time, 14 px each. A √
                        ' takes 19 px, and sw records the x just after the last √ so an overbar
                        ' can start there.
                        sha = sh
                        cx1start = katazuosi - litaku
                        sw = 0
                        sw2 = 0
                        For ii = 1 To sha.Length
                            If Strings.Left(sha, 1) = ChrW(8730) Then
                                pg.DrawString(ChrW(8730), fnt1, Brushes.Black, cx1start, katasa - 12)
                                cx1start = cx1start + 14 + 5
                                sw = cx1start
                            Else
                                pg.DrawString(Strings.Left(sha, 1), fnt1, Brushes.Black, cx1start, katasa - 12)
                                cx1start = cx1start + 14
                            End If
                            sha = sha.Substring(1)
                        Next
                        ' The overbar runs from the last √ to 7 px past the final character,
                        ' falling 1 px over its length. It is skipped when no √ was found.
                        sw2 = cx1start + 7
                        If sw <> 0 Then
                            pg.DrawLine(pen2b, sw, katasa - 12 + 2, sw2, katasa - 12 + 1)
                        End If
                        ' The suffix is drawn here even when it is empty.
                        pg.DrawString(shozi, fnt1, Brushes.Black, cx1start + 5, katasa - 12)
                    End If
                End If
                ' Every case computes sek in the same way, so only the label depends on modori.
                sek = sakasa / bai
            Case 1

                ' The label is the measured length: with sakasa 140 and bai 20, it is "7".
                sha = Round(sakasa / bai).ToString
                If sen = True Then shozi = "cm"
                shs = sha + shozi

                litaku = shs.Length / 2 * stasa
                If write = True Then
                    ' Unlike case 0, the 20 px outward shift is applied before the text test, so
                    ' it affects both layouts.
                    If syurui = 1 Then
                        katazuosi = katazuosi + 20
                    Else
                        katazuosi = katazuosi - 20
                    End If
                    If sha >= "a" And sha < "{" Then
                        pg.DrawString(sha, fntcc, Brushes.Black, katazuosi - litaku, katasa - 18)
                        pg.DrawString(shozi, fnt1, Brushes.Black, katazuosi - litaku + sha.Length * stasa + 2, katasa - 12)
                    Else
                        ' The suffix follows the number at 15 px per character with no gap.
                        pg.DrawString(sha, fnt1, Brushes.Black, katazuosi - litaku, katasa - 12)
                        pg.DrawString(shozi, fnt1, Brushes.Black, katazuosi - litaku + sha.Length * stasa, katasa - 12)
                    End If
                End If
                sek = sakasa / bai
            Case 2
                sha = sh
                If sen = True Then shozi = "cm"
                shs = sha + shozi
                litaku = shs.Length / 2 * stasa
                If write = True Then
                    '＃をつけると有理化あり
                    If Strings.Left(sh, 1) = "#" Then
                        sha = sh

                        Dim shozix As Integer = katazuosi - litaku
                        Dim shoziy As Integer = katasa - 20 + 11
                        Dim w2 As Integer = 0
                        Dim w3 As Integer = 0
                        Dim sw4 As Integer
                        Dim sw5 As Integer
                        sha = sha.Remove(0, 1) & " "
                        Dim s As Integer
                        s = sha.IndexOf("/")

                        Dim taro As String = Strings.Left(sha, s)
                        sha = sha.Remove(0, s + 1) & "   　  "
                        s = sha.IndexOf("#")
                        Dim taro2 As String = Strings.Left(sha, s)
                        sha = sha.Remove(0, s) & "    　 "
                        ' A zero numerator is drawn as a single "0" with no fraction bar.
                        If taro = "0" Then
                            pg.DrawString("0", fnt1, Brushes.Black, shozix + w2, shoziy)
                            w2 = w2 + stasa
                            w3 = w3 + 1
                        Else
                            ' A denominator of "1" draws the numerator alone on the baseline.
                            If taro2 = "1" Then
                                pg.DrawString(taro, fnt1, Brushes.Black, shozix + w2, shoziy)
                                w2 = w2 + taro.Length * stasa
                                w3 = w3 + taro.ToString.Length
                            Else

                                ' A numerator shorter than its denominator is moved right by 7 px
                                ' per extra denominator character. The denominator sits 23 px
                                ' lower, and the bar sits 25 px below the base and is sized to the
                                ' denominator.
                                If taro.ToString.Length < taro2.ToString.Length Then
                                    sw3 = (taro2.ToString.Length - taro.ToString.Length) * 7
                                    pg.DrawString(taro.ToString, fnt1, Brushes.Black, shozix + w2 + 5 + sw3, shoziy - 13)
                                    pg.DrawString(taro2.ToString, fnt1, Brushes.Black, shozix + w2 + 5, 23 + shoziy - 12)
                                    sw4 = taro2.ToString.Length * 13 + 5
                                    pg.DrawLine(pen2b, shozix + w2 + 5, 25 + shoziy - 12, shozix + w2 + sw4 + 7, 25 + shoziy - 12)
                                    w3 = w3 + taro2.ToString.Length + 1
                                Else

                                    '大きい方─√＋

                                    sw3 = (taro.ToString.Length - taro2.ToString.Length) * 7
                                    ' Worked example for "#√3/3#" with shozix s: √ is drawn at
                                    ' s+5, then the overbar starts at s+25 and xx becomes s+22.
                                    ' "3" is drawn at s+22 and xx becomes s+36. The overbar spans
                                    ' s+25 to s+41. The bar then runs from s+5 to s+44, with sw5
                                    ' adding 6.
                                    Dim xx As Integer = shozix + w2 + 5
                                    sw5 = 0
                                    Dim xx2 As Integer = 0
                                    Dim sw6 As Integer = 0
                                    For k = 0 To taro.Length - 1
                                        If taro.Substring(k, 1) = ChrW(8730) Then
                                            pg.DrawString(ChrW(8730), fnt1, Brushes.Black, xx, shoziy - 12)
                                            xx2 = xx + 15 + 5
                                            xx = xx + 15 + 2
                                            sw5 = 6
                                            sw6 = 2
                                        Else
                                            pg.DrawString(taro.Substring(k, 1), fnt1, Brushes.Black, xx, shoziy - 13)
                                            xx = xx + 14
                                        End If

                                    Next
                                    If sw5 = 6 Then
                                        Dim xy As Integer = xx + 5
                                        pg.DrawLine(pen2b, xx2, shoziy - 10, xy, shoziy - 10)
                                    End If

                                    ' sw6 moves the denominator 2 px right when the numerator has
                                    ' a radical, matching the longer bar.
                                    pg.DrawString(taro2.ToString, fnt1, Brushes.Black, shozix + w2 + 5 + sw3 + sw6, 23 + shoziy - 12)

                                    sw4 = taro.ToString.Length * 13 + 5
                                    pg.DrawLine(pen2b, shozix + w2 + 5, 25 + shoziy - 12, shozix + w2 + sw4 + 7 + sw5, 25 + shoziy - 12)

                                End If
                            End If
                        End If
                        ' The suffix goes 5 px past the fraction bar. In the "0" and "1" branches,
                        ' sw4 and sw5 are still 0, so it lands near the label start.
                        If sen = True Then
                            pg.DrawString(shozi, fnt1, Brushes.Black, shozix + w2 + sw4 + 7 + sw5 + 5, katasa - 12)
                        End If

                    Else

                        ' This is the same layout as case 0, but the net shift is 10 px instead of
                        ' 20.
                        If sh >= "a" And sha < "{" Then
                            If syurui = 1 Then
                                katazuosi = katazuosi + 20 - 10
                            Else
                                katazuosi = katazuosi - 20 + 10
                            End If
                            pg.DrawString(sha, fntcc, Brushes.Black, katazuosi - litaku, katasa - 18)
                            pg.DrawString(shozi, fnt1, Brushes.Black, katazuosi - litaku + sha.Length * stasa + 2, katasa - 12)
                        Else
                            sha = sh
                            cx1start = katazuosi - litaku
                            sw = 0
                            sw2 = 0
                            For i = 1 To sha.Length
                                If Strings.Left(sha, 1) = ChrW(8730) Then
                                    pg.DrawString(ChrW(8730), fnt1, Brushes.Black, cx1start, katasa - 12)
                                    cx1start = cx1start + 14 + 5
                                    sw = cx1start
                                Else
                                    pg.DrawString(Strings.Left(sha, 1), fnt1, Brushes.Black, cx1start, katasa - 12)
                                    cx1start = cx1start + 14
                                End If
                                sha = sha.Substring(1)
                            Next
                            sw2 = cx1start + 7

                            If sw <> 0 Then
                                pg.DrawLine(pen2b, sw, katasa - 12 + 2, sw2, katasa - 12 + 1)
                            End If
                            ' Unlike case 0, the suffix here is drawn only when sen is True.
                            If sen = True Then
                                pg.DrawString(shozi, fnt1, Brushes.Black, cx1start + 5, katasa - 12)
                            End If
                        End If
                    End If
                End If
                sek = sakasa / bai
            Case 3
                ' This is the same as case 1 without the 20 px outward shift.
                sha = Round(sakasa / bai).ToString
                If sen = True Then shozi = "cm"
                shs = sha + shozi
                litaku = shs.Length / 2 * stasa
                If write = True Then
                    If sha >= "a" And sha < "{" Then
                        pg.DrawString(sha, fntcc, Brushes.Black, katazuosi - litaku, katasa - 18)
                        pg.DrawString(shozi, fnt1, Brushes.Black, katazuosi - litaku + sha.Length * stasa + 2, katasa - 12)
                    Else
                        pg.DrawString(sha, fnt1, Brushes.Black, katazuosi - litaku, katasa - 12)
                        pg.DrawString(shozi, fnt1, Brushes.Black, katazuosi - litaku + sha.Length * stasa, katasa - 12)
                    End If
                End If
                sek = sakasa / bai
        End Select
        ' The arc is drawn after the label, through A, c1–c6 and B.
        If write = True Then
            Dim p1 As New Drawing.Point(ax, ay)
            Dim p2 As New Drawing.Point(c1x, c1y)
            Dim p3 As New Drawing.Point(c2x, c2y)
            Dim p4 As New Drawing.Point(c3x, c3y)
            Dim p5 As New Drawing.Point(c4x, c4y)
            Dim p6 As New Drawing.Point(c5x, c5y)
            Dim p7 As New Drawing.Point(c6x, c6y)
            Dim p8 As New Drawing.Point(bx, by)
            Dim points() = {p1, p2, p3, p4, p5, p6, p7, p8}
            ' A low tension of 0.2 keeps the curve close to straight segments between the control
            ' points.
            pg.DrawCurve(npen, points, 0.2)
        End If
        ' bai must not be 0: the division gives Infinity, and converting that to Integer throws
        ' OverflowException.
        Return sek
    End Function


End Class
