' Draws a dashed arc between two points, bowed to one side of their chord, with a label near its
' middle, and returns the chord length divided by a scale divisor. GSenatai first builds eight
' curve points and a label anchor from the chord's angle and length. It then picks one of four
' label modes through modori: given text, the rounded scaled length, given text with an optional
' "#numerator/denominator#" fraction layout, or the scaled length without the extra side shift.
' When write is False nothing is drawn and only the value is returned. All drawing uses the form's
' pg surface, the pens npen and pen2b and the fonts fnt1 and fntcc, which must exist before the
' call; npen's dash pattern is changed as a side effect.
Partial Public Class Form91
    Inherits Form

    ''' <summary>
    ''' ax,ay and bx,by are the chord ends and bai the divisor; syurui 1 selects one side and any
    ''' other value the mirror side; sh is the label for modes 0 and 2; sen appends "cm".
    ''' </summary>
    Public Function GSenatai(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer,
                       syurui As Integer, sh As String, sen As Boolean, modori As Integer,
                       write As Boolean) As Integer
        Dim kaku, hokaku, yokaku As Single
        Dim su, su1, bunsi, h, i As String
        Dim cmx, cmy, len, mojilen, suu, f As Integer
        Dim x1, y1, x2, y2, x3, y3, x4, y4, x5, y5, x6, y6, x7, x8, x9 As Integer
        Dim x10, x11, y10, y11, syutenx, syuteny, kankax As Integer
        Dim syouryou As Integer
        Dim sp, owari, ueisen, hanten, ko, shou, len1 As Integer
        Dim kijunx, kijuny, susumi, mojikazu, zure As Integer

        ' Assigning the Double quotient to Integer rounds half to even, so (0+35)/2 = 17.5 becomes
        ' 18 while 16.5 becomes 16.
        cmx = (ax + bx) / 2
        cmy = (ay + by) / 2

        ' Dashes and gaps of 4 pen widths each; npen is a shared field, so later draws with it
        ' stay dashed.
        npen.DashPattern = New Single() {4, 4, 4, 4}

        ' Chord direction in degrees from A to B in screen coordinates; every offset point below
        ' is rotated relative to it.
        kaku = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI

        ' len is the rounded chord length and x1..x3 are 1/7, 2/7 and 3/7 of it, the distances of
        ' the curve points from each end; A=(0,0), B=(140,0) gives 140, 20, 40 and 60.
        len = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        x1 = len / 7
        x2 = len * 2 / 7
        x3 = len * 3 / 7

        ' Both deflection angles shrink as the chord grows, so long arcs bulge proportionally
        ' less; for len 140 hokaku is about 29.7° and yokaku about 38.2°, and yokaku is the larger
        ' for any nonzero length.
        hokaku = Math.Abs(Math.Atan2(90 - 10, len) * 180 / Math.PI)
        yokaku = Math.Abs(Math.Atan2(60 + 50, len) * 180 / Math.PI)

        ' y1..y6 hold x coordinates and x4..x9 hold y coordinates, matching how the Points are
        ' built at the end. Near-A points turn by +angle and near-B points by −angle from the
        ' reversed direction, so both halves lean to the same side; factors 1.5, 1.2 and 1.0 make
        ' points nearer the ends deflect more.
        If syurui = 1 Then
            y1 = ax + x1 * Math.Cos((kaku + (hokaku * 1.5)) / 180 * Math.PI)
            x4 = ay + x1 * Math.Sin((kaku + (hokaku * 1.5)) / 180 * Math.PI)
            y2 = ax + x2 * Math.Cos((kaku + (hokaku * 1.2)) / 180 * Math.PI)
            x5 = ay + x2 * Math.Sin((kaku + (hokaku * 1.2)) / 180 * Math.PI)
            y3 = ax + x3 * Math.Cos((kaku + (hokaku * 1)) / 180 * Math.PI)
            x6 = ay + x3 * Math.Sin((kaku + (hokaku * 1)) / 180 * Math.PI)

            y4 = bx + x3 * Math.Cos((180 + kaku - (hokaku * 1)) / 180 * Math.PI)
            x7 = by + x3 * Math.Sin((180 + kaku - (hokaku * 1)) / 180 * Math.PI)
            y5 = bx + x2 * Math.Cos((180 + kaku - (hokaku * 1.2)) / 180 * Math.PI)
            x8 = by + x2 * Math.Sin((180 + kaku - (hokaku * 1.2)) / 180 * Math.PI)
            y6 = bx + x1 * Math.Cos((180 + kaku - (hokaku * 1.5)) / 180 * Math.PI)
            x9 = by + x1 * Math.Sin((180 + kaku - (hokaku * 1.5)) / 180 * Math.PI)

            ' Two extra points at 3/7 of the length with the wider yokaku angle lie farther from
            ' the chord than the curve points; their midpoint becomes the label anchor.
            x10 = ax + x3 * Math.Cos((kaku + (yokaku * 1)) / 180 * Math.PI)
            y10 = ay + x3 * Math.Sin((kaku + (yokaku * 1)) / 180 * Math.PI)
            x11 = bx + x3 * Math.Cos((180 + kaku - (yokaku * 1)) / 180 * Math.PI)
            y11 = by + x3 * Math.Sin((180 + kaku - (yokaku * 1)) / 180 * Math.PI)
        Else
            y1 = ax + x1 * Math.Cos((kaku - (hokaku * 1.5)) / 180 * Math.PI)
            x4 = ay + x1 * Math.Sin((kaku - (hokaku * 1.5)) / 180 * Math.PI)
            y2 = ax + x2 * Math.Cos((kaku - (hokaku * 1.2)) / 180 * Math.PI)
            x5 = ay + x2 * Math.Sin((kaku - (hokaku * 1.2)) / 180 * Math.PI)
            y3 = ax + x3 * Math.Cos((kaku - (hokaku * 1)) / 180 * Math.PI)
            x6 = ay + x3 * Math.Sin((kaku - (hokaku * 1)) / 180 * Math.PI)

            y4 = bx + x3 * Math.Cos((180 + kaku + (hokaku * 1)) / 180 * Math.PI)
            x7 = by + x3 * Math.Sin((180 + kaku + (hokaku * 1)) / 180 * Math.PI)
            y5 = bx + x2 * Math.Cos((180 + kaku + (hokaku * 1.2)) / 180 * Math.PI)
            x8 = by + x2 * Math.Sin((180 + kaku + (hokaku * 1.2)) / 180 * Math.PI)
            y6 = bx + x1 * Math.Cos((180 + kaku + (hokaku * 1.5)) / 180 * Math.PI)
            x9 = by + x1 * Math.Sin((180 + kaku + (hokaku * 1.5)) / 180 * Math.PI)

            x10 = ax + x3 * Math.Cos((kaku - (yokaku * 1)) / 180 * Math.PI)
            y10 = ay + x3 * Math.Sin((kaku - (yokaku * 1)) / 180 * Math.PI)
            x11 = bx + x3 * Math.Cos((180 + kaku + (yokaku * 1)) / 180 * Math.PI)
            y11 = by + x3 * Math.Sin((180 + kaku + (yokaku * 1)) / 180 * Math.PI)
        End If

        ' For the 140-long horizontal chord, (x10,y10) = (47,37) and (x11,y11) = (93,37), so the
        ' anchor is (70,37), 37 px from the midpoint (70,0).
        syutenx = (x10 + x11) / 2
        syuteny = (y10 + y11) / 2

        ' An anchor with squared distance under 1000 from the midpoint has only its horizontal
        ' offset stretched by 1.8; for a horizontal chord of len 35 (anchor (18,14), midpoint
        ' (18,0)) nothing moves.
        If (syutenx - cmx) ^ 2 + (syuteny - cmy) ^ 2 < 1000 Then
            syutenx = (syutenx - cmx) * 1.8 + cmx
        End If

        ' Nudges the anchor 10 px sideways, in opposite directions for the two sides.
        If syurui = 1 Then
            syutenx = syutenx - 10
        Else
            syutenx = syutenx + 10
        End If

        ' Any modori outside 0 to 3 draws no label and returns 0, though the curve is still drawn
        ' when write is True.
        Select Case modori
            Case 0
                h = sh
                If sen Then
                    su = "cm"
                Else
                    su = ""
                End If

                ' mojilen is half the label width at 15 px per character and centres the text on
                ' the anchor; "12cm" gives 4/2*15 = 30.
                i = h & su
                mojilen = i.Length / 2 * 15
                If write Then
                    ' Under binary string comparison this holds when the text starts with a
                    ' lowercase letter a–z ("{" follows "z"); such labels use fntcc and sit 6 px
                    ' higher than fnt1 text.
                    If sh >= "a" And h < "{" Then
                        If syurui = 1 Then
                            syutenx = syutenx + 20
                        Else
                            syutenx = syutenx - 20
                        End If
                        pg.DrawString(h, fntcc, Brushes.Black, syutenx - mojilen, syuteny - 18)
                        pg.DrawString(su, fnt1, Brushes.Black, syutenx - mojilen + h.Length * 15 + 2, syuteny - 12)
                    Else
                        ' Each character is drawn 14 px apart; a "√" takes 19 px and records sp,
                        ' so after the loop an overbar runs from just after the last "√" to 7 px
                        ' past the final character.
                        h = sh
                        kankax = syutenx - mojilen
                        sp = 0
                        owari = 0
                        ' h is consumed from the front, so Strings.Left(h, 1) always yields the
                        ' current character.
                        For suu = 1 To h.Length
                            If Strings.Left(h, 1) = "√" Then
                                pg.DrawString("√", fnt1, Brushes.Black, kankax, syuteny - 12)
                                kankax = kankax + 14 + 5
                                sp = kankax
                            Else
                                pg.DrawString(Strings.Left(h, 1), fnt1, Brushes.Black, kankax, syuteny - 12)
                                kankax = kankax + 14
                            End If
                            h = h.Substring(1)
                        Next
                        owari = kankax + 7
                        If sp <> 0 Then
                            pg.DrawLine(pen2b, sp, syuteny - 12 + 2, owari, syuteny - 12 + 1)
                        End If
                        ' The unit follows the last character after a 5 px gap; with sen False su
                        ' is empty.
                        pg.DrawString(su, fnt1, Brushes.Black, kankax + 5, syuteny - 12)
                    End If
                End If
                ' The rounded length divided by bai is rounded half to even into the result, e.g.
                ' 140 / 20 = 7; bai must be nonzero or the conversion to Integer overflows.
                syouryou = len / bai
            Case 1
                ' Label is the computed length: len 150 and bai 20 give 7.5, and Math.Round rounds
                ' to even, giving "8".
                h = Math.Round(len / bai).ToString
                If sen Then
                    su = "cm"
                Else
                    su = ""
                End If

                i = h & su
                mojilen = i.Length / 2 * 15
                If write Then
                    ' Reverses and outweighs the earlier 10 px nudge, so side 1 ends 10 px right
                    ' of the computed anchor and the other side 10 px left.
                    If syurui = 1 Then
                        syutenx = syutenx + 20
                    Else
                        syutenx = syutenx - 20
                    End If

                    ' A digit string sorts before "a", so numeric labels take the fnt1 branch.
                    If h >= "a" And h < "{" Then
                        pg.DrawString(h, fntcc, Brushes.Black, syutenx - mojilen, syuteny - 18)
                        pg.DrawString(su, fnt1, Brushes.Black, syutenx - mojilen + h.Length * 15 + 2, syuteny - 12)
                    Else
                        pg.DrawString(h, fnt1, Brushes.Black, syutenx - mojilen, syuteny - 12)
                        pg.DrawString(su, fnt1, Brushes.Black, syutenx - mojilen + h.Length * 15, syuteny - 12)
                    End If
                End If
                syouryou = len / bai

            Case 2
                h = sh
                If sen Then
                    su = "cm"
                Else
                    su = ""
                End If
                i = h & su
                mojilen = i.Length / 2 * 15
                If write Then
                    ' Fraction form expects "#numerator/denominator#"; sh must contain "/" and a
                    ' later "#", since IndexOf returns -1 otherwise and Strings.Left rejects a
                    ' negative length.
                    If Strings.Left(h, 1) = "#" Then
                        h = sh
                        kijunx = syutenx - mojilen
                        kijuny = syuteny - 20 + 11
                        ' Example: "#3/4#" becomes "3/4# ", f = 1 and bunsi = "3"; the padded
                        ' remainder "4# ..." then yields su1 = "4".
                        h = h.Remove(0, 1) & " "

                        f = h.IndexOf("/")
                        bunsi = Strings.Left(h, f)

                        h = h.Remove(0, f + 1) & "   　  "
                        f = h.IndexOf("#")
                        su1 = Strings.Left(h, f)
                        h = h.Remove(0, f) & "    　 "

                        ' susumi is a local that starts at 0 on every call, so every fraction
                        ' piece is positioned from kijunx.
                        If bunsi = "0" Then
                            pg.DrawString("0", fnt1, Brushes.Black, kijunx + susumi, kijuny)
                            susumi = susumi + 15
                            mojikazu = mojikazu + 1
                        ElseIf su1 = "1" Then
                            pg.DrawString(bunsi, fnt1, Brushes.Black, kijunx + susumi, kijuny)
                            susumi = susumi + bunsi.Length * 15
                            mojikazu = mojikazu + bunsi.ToString.Length
                        ElseIf bunsi.ToString.Length < su1.ToString.Length Then
                            zure = (su1.ToString.Length - bunsi.ToString.Length) * 7
                            pg.DrawString(bunsi.ToString(), fnt1, Brushes.Black, kijunx + susumi + 5 + zure, kijuny - 13)
                            pg.DrawString(su1.ToString(), fnt1, Brushes.Black, kijunx + susumi + 5, 23 + kijuny - 12)

                            len1 = su1.ToString.Length * 13 + 5
                            pg.DrawLine(pen2b, kijunx + susumi + 5, 25 + kijuny - 12, kijunx + susumi + len1 + 7, 25 + kijuny - 12)
                            mojikazu = mojikazu + su1.ToString.Length + 1
                        Else
                            zure = (bunsi.ToString.Length - su1.ToString.Length) * 7
                            kankax = kijunx + susumi + 5
                            ueisen = 0
                            owari = 0
                            shou = 0
                            hanten = 0
                            For ko = 0 To bunsi.Length - 1
                                If bunsi.Substring(ko, 1) = "√" Then
                                    pg.DrawString("√", fnt1, Brushes.Black, kankax, kijuny - 12)
                                    owari = kankax + 15 + 5
                                    kankax = kankax + 15 + 2
                                    ueisen = 6
                                    hanten = 2
                                Else
                                    pg.DrawString(bunsi.Substring(ko, 1), fnt1, Brushes.Black, kankax, kijuny - 13)
                                    kankax = kankax + 14
                                End If
                            Next
                            ' The overbar at kijuny−10 starts 3 px into the character after the
                            ' last "√" and ends 5 px past the final numerator character.
                            If ueisen = 6 Then
                                shou = kankax + 5
                                pg.DrawLine(pen2b, owari, kijuny - 10, shou, kijuny - 10)
                            End If

                            pg.DrawString(su1.ToString(), fnt1, Brushes.Black, kijunx + susumi + 5 + zure + hanten, 23 + kijuny - 12)
                            len1 = bunsi.ToString.Length * 13 + 5
                            pg.DrawLine(pen2b, kijunx + susumi + 5, 25 + kijuny - 12, kijunx + susumi + len1 + 7 + ueisen, 25 + kijuny - 12)
                        End If

                        ' The unit goes 5 px past the bar end; in the "0" and denominator-"1"
                        ' branches len1 and ueisen are still 0, so it lands at kijunx+12.
                        If sen Then
                            pg.DrawString(su, fnt1, Brushes.Black, kijunx + susumi + len1 + 7 + ueisen + 5, syuteny - 12)
                        End If
                    Else
                        ' Same lowercase test as mode 0, but the side shift here is 10 px instead
                        ' of 20.
                        If sh >= "a" And h < "{" Then
                            If syurui = 1 Then
                                syutenx = syutenx + 20 - 10
                            Else
                                syutenx = syutenx - 20 + 10
                            End If
                            pg.DrawString(h, fntcc, Brushes.Black, syutenx - mojilen, syuteny - 18)
                            pg.DrawString(su, fnt1, Brushes.Black, syutenx - mojilen + h.Length * 15 + 2, syuteny - 12)
                        Else
                            h = sh
                            kankax = syutenx - mojilen
                            sp = 0
                            owari = 0
                            For suu = 1 To h.Length
                                If Strings.Left(h, 1) = "√" Then
                                    pg.DrawString("√", fnt1, Brushes.Black, kankax, syuteny - 12)
                                    kankax = kankax + 14 + 5
                                    sp = kankax
                                Else
                                    pg.DrawString(Strings.Left(h, 1), fnt1, Brushes.Black, kankax, syuteny - 12)
                                    kankax = kankax + 14
                                End If
                                h = h.Substring(1)
                            Next
                            owari = kankax + 7
                            If sp <> 0 Then
                                pg.DrawLine(pen2b, sp, syuteny - 12 + 2, owari, syuteny - 12 + 1)
                            End If


                            ' Unlike mode 0, the unit is drawn only when sen is True.
                            If sen Then
                                pg.DrawString(su, fnt1, Brushes.Black, kankax + 5, syuteny - 12)
                            End If
                        End If
                    End If

                End If
                syouryou = len / bai
            Case 3
                ' Same as mode 1 without the 20 px shift, so the label stays at the nudged anchor.
                h = Math.Round(len / bai).ToString
                If sen Then
                    su = "cm"
                Else
                    su = ""
                End If

                i = h & su
                mojilen = i.Length / 2 * 15
                If write Then
                    If h >= "a" And h < "{" Then
                        pg.DrawString(h, fntcc, Brushes.Black, syutenx - mojilen, syuteny - 18)
                        pg.DrawString(su, fnt1, Brushes.Black, syutenx - mojilen + h.Length * 15 + 2, syuteny - 12)
                    Else
                        pg.DrawString(h, fnt1, Brushes.Black, syutenx - mojilen, syuteny - 12)
                        pg.DrawString(su, fnt1, Brushes.Black, syutenx - mojilen + h.Length * 15, syuteny - 12)
                    End If
                End If
                syouryou = len / bai
        End Select
        ' Order is A, three points near A, three near B, then B; DrawCurve passes through them in
        ' array order.
        If write Then
            Dim r0 As New Point(ax, ay)
            Dim r1 As New Point(y1, x4)
            Dim r2 As New Point(y2, x5)
            Dim r3 As New Point(y3, x6)

            Dim r4 As New Point(y4, x7)
            Dim r5 As New Point(y5, x8)
            Dim r6 As New Point(y6, x9)
            Dim r7 As New Point(bx, by)
            Dim points(7) As Point
            points(0) = r0
            points(1) = r1
            points(2) = r2
            points(3) = r3
            points(4) = r4
            points(5) = r5
            points(6) = r6
            points(7) = r7

            ' Tension 0.2 keeps the cardinal spline close to straight segments through the eight
            ' points, where 0 would give straight lines.
            pg.DrawCurve(npen, points, 0.2F)
        End If

        ' Returned even when write is False, so the call can serve just to compute the scaled
        ' length.
        GSenatai = syouryou
    End Function

End Class
