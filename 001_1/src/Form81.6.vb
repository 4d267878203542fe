' Draws a dashed, bowed curve between points A and B on the form's pg surface and writes a length
' label just outside the middle of the bow, returning the chord length divided by bai. Eight curve
' points are placed at one, two and three sevenths of the chord from each end, turned off the
' chord by angles that shrink toward the middle. A separate anchor sits a little beyond the bow's
' peak. The modori mode then picks the label: the caller's text, the rounded scaled length, or the
' caller's text with a #numerator/denominator# fraction form. The method uses the form's pg, npen,
' pen2b, fntcc and fnt1, and it changes npen's dash pattern on every call, even when write is
' False and nothing is drawn.
Partial Public Class Form81
    Inherits Form

    '戦隊
    Public Function GSenatai(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer
        'ax,ay:点A
        'bx,by:点B
        'bai:分母
        'syurui:(1:左↑,2:右↑)
        'sh:分子
        Dim p1x As Integer = (ax + bx) / 2
        ' p1x above and this are the chord midpoint; "/" yields a Double and assigning it to
        ' Integer rounds half to even, so (1+2)/2 gives 2 and (2+3)/2 gives 2.
        Dim p1y As Integer = (ay + by) / 2
        ' Set before any drawing, so this dash (four times the pen width on, four off) stays on
        ' npen for later users of the pen too.
        npen.DashPattern = New Single() {4, 4, 4, 4}
        ' Chord direction in degrees in screen coordinates, where y grows downward, so positive
        ' angles turn clockwise on screen.
        Dim kakudo1 As Single = (Math.Atan2(by - ay, bx - ax)) * 180 / Math.PI
        ' Chord length in pixels, rounded; it drives both the curve geometry and the returned
        ' value.
        Dim sbun As Integer = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        ' The three step lengths used from each end. For sbun = 280 they are 40, 80 and 120.
        Dim sb3 As Integer = sbun / 7
        Dim sb3a As Integer = sbun * 2 / 7
        Dim sb3b As Integer = sbun * 3 / 7
        ' Tilt angle for the curve points, and it shrinks as the chord grows. For sbun = 280 it is
        ' about 15.95 degrees, so the perpendicular offsets come to about 16, 26 and 33 px at the
        ' 1/7, 2/7 and 3/7 points, which gives a bow.
        Dim kakudo As Single = Math.Abs(Math.Atan2(80, sbun) * 180 / Math.PI)
        ' A wider tilt used only for the label anchor, so the text sits outside the curve. For
        ' sbun = 280 it is about 21.45 degrees, about 44 px off the chord at the 3/7 points.
        Dim kakudo2 As Single = Math.Abs(Math.Atan2(110, sbun) * 180 / Math.PI)
        Dim gx, gy, ex, ey, g2x, g2y, f2x, f2y, bunx, buny As Integer
        Dim shx, shy As Integer
        Dim moz As Integer
        Dim nage As Integer
        Dim mo2z As Integer
        Dim mo2y As Integer
        ' The two branches mirror the tilt to opposite sides of the chord; any syurui other than 1
        ' takes the Else side. Points from B use 180 + kakudo1 so they are measured back toward A
        ' with the tilt reversed, which keeps the bow symmetric.
        If syurui = 1 Then
            gx = ax + sb3 * Math.Cos((kakudo1 + kakudo * 1.5) / 180 * Math.PI)
            gy = ay + sb3 * Math.Sin((kakudo1 + kakudo * 1.5) / 180 * Math.PI)
            ex = ax + sb3a * Math.Cos((kakudo1 + kakudo * 1.2) / 180 * Math.PI)
            ey = ay + sb3a * Math.Sin((kakudo1 + kakudo * 1.2) / 180 * Math.PI)
            g2x = ax + sb3b * Math.Cos((kakudo1 + kakudo * 1) / 180 * Math.PI)
            g2y = ay + sb3b * Math.Sin((kakudo1 + kakudo * 1) / 180 * Math.PI)
            f2x = bx + sb3b * Math.Cos((180 + kakudo1 - kakudo * 1) / 180 * Math.PI)
            f2y = by + sb3b * Math.Sin((180 + kakudo1 - kakudo * 1) / 180 * Math.PI)
            bunx = bx + sb3a * Math.Cos((180 + kakudo1 - kakudo * 1.2) / 180 * Math.PI)
            buny = by + sb3a * Math.Sin((180 + kakudo1 - kakudo * 1.2) / 180 * Math.PI)
            shx = bx + sb3 * Math.Cos((180 + kakudo1 - kakudo * 1.5) / 180 * Math.PI)
            shy = by + sb3 * Math.Sin((180 + kakudo1 - kakudo * 1.5) / 180 * Math.PI)
            ' nage/moz and mo2z/mo2y are the two anchor points at 3/7 from each end with the wider
            ' tilt; only their midpoint is used.
            nage = ax + sb3b * Math.Cos((kakudo1 + kakudo2 * 1) / 180 * Math.PI)
            moz = ay + sb3b * Math.Sin((kakudo1 + kakudo2 * 1) / 180 * Math.PI)
            mo2z = bx + sb3b * Math.Cos((180 + kakudo1 - kakudo2 * 1) / 180 * Math.PI)
            mo2y = by + sb3b * Math.Sin((180 + kakudo1 - kakudo2 * 1) / 180 * Math.PI)
        Else
            gx = ax + sb3 * Math.Cos((kakudo1 - kakudo * 1.5) / 180 * Math.PI)
            gy = ay + sb3 * Math.Sin((kakudo1 - kakudo * 1.5) / 180 * Math.PI)
            ex = ax + sb3a * Math.Cos((kakudo1 - kakudo * 1.2) / 180 * Math.PI)
            ey = ay + sb3a * Math.Sin((kakudo1 - kakudo * 1.2) / 180 * Math.PI)
            g2x = ax + sb3b * Math.Cos((kakudo1 - kakudo * 1) / 180 * Math.PI)
            g2y = ay + sb3b * Math.Sin((kakudo1 - kakudo * 1) / 180 * Math.PI)
            f2x = bx + sb3b * Math.Cos((180 + kakudo1 + kakudo * 1) / 180 * Math.PI)
            f2y = by + sb3b * Math.Sin((180 + kakudo1 + kakudo * 1) / 180 * Math.PI)
            bunx = bx + sb3a * Math.Cos((180 + kakudo1 + kakudo * 1.2) / 180 * Math.PI)
            buny = by + sb3a * Math.Sin((180 + kakudo1 + kakudo * 1.2) / 180 * Math.PI)
            shx = bx + sb3 * Math.Cos((180 + kakudo1 + kakudo * 1.5) / 180 * Math.PI)
            shy = by + sb3 * Math.Sin((180 + kakudo1 + kakudo * 1.5) / 180 * Math.PI)
            nage = ax + sb3b * Math.Cos((kakudo1 - kakudo2 * 1) / 180 * Math.PI)
            moz = ay + sb3b * Math.Sin((kakudo1 - kakudo2 * 1) / 180 * Math.PI)
            mo2z = bx + sb3b * Math.Cos((180 + kakudo1 + kakudo2 * 1) / 180 * Math.PI)
            mo2y = by + sb3b * Math.Sin((180 + kakudo1 + kakudo2 * 1) / 180 * Math.PI)
        End If
        ' Because the two anchors are symmetric, their midpoint lies on the perpendicular through
        ' the chord midpoint, about 44 px out for sbun = 280.
        Dim bun2x As Integer = (nage + mo2z) / 2
        Dim bun2y As Integer = (moz + mo2y) / 2
        ' For short chords the anchor lands within about 31.6 px (the square root of 1000) of the
        ' chord midpoint, so only its x offset is stretched by 1.8. For sbun = 70 the offset is
        ' about 25 px, squared 640, so it is stretched.
        If (bun2x - p1x) ^ 2 + (bun2y - p1y) ^ 2 < 1000 Then
            bun2x = (bun2x - p1x) * 1.8 + p1x
        End If
        ' Nudges the label 10 px further toward the side the bow leans for syurui 1, and the
        ' opposite way otherwise.
        If syurui = 1 Then
            bun2x = bun2x - 10
        Else
            bun2x = bun2x + 10
        End If
        Dim mozi1, mozi22 As String
        Dim mozi2 As String = ""
        Dim mozi As String
        Dim mozx As Integer
        Dim sh2bai As Integer
        ' Modes 0 and 2 print sh, and modes 1 and 3 print Math.Round(sbun / bai). Any other value
        ' draws no label and returns 0, but the curve is still drawn.
        Select Case modori
            Case 0
                mozi1 = sh
                If sen Then
                    mozi2 = "cm"
                End If
                mozi = mozi1 & mozi2
                ' Half the label width at 15 px per character, so the text is centred on bun2x.
                ' For example, "12cm" gives 30.
                mozx = (mozi.Length / 2 * 15)
                If write = True Then
                    ' Under the default binary comparison this is true for text starting with a
                    ' lowercase letter. Such labels get fntcc, sit 6 px higher, and are shifted 20
                    ' px.
                    If sh >= "a" And mozi1 < "{" Then
                        If syurui = 1 Then
                            bun2x = bun2x + 20
                        Else
                            bun2x = bun2x - 20
                        End If
                        pg.DrawString(mozi1, fntcc, Brushes.Black, bun2x - mozx, bun2y - 18)
                        pg.DrawString(mozi2, fnt1, Brushes.Black, bun2x - mozx + mozi1.Length * 15 + 2, bun2y - 12)
                    Else
                        ' Draws the text one character at a time at 14 px each. A "√" takes 19 px
                        ' and marks in side2 where its radicand starts; with several roots only
                        ' the last one counts.
                        Dim side, side2, side3 As Integer
                        mozi22 = sh
                        side = bun2x - mozx
                        side2 = 0
                        side3 = 0
                        ' The For bound is read once, so removing the first character on each pass
                        ' still visits every character.
                        For i As Integer = 1 To mozi22.Length
                            If Strings.Left(mozi22, 1) = "√" Then
                                pg.DrawString("√", fnt1, Brushes.Black, side, bun2y - 12)
                                side = side + 14 + 5
                                side2 = side
                            Else
                                pg.DrawString(Strings.Left(mozi22, 1), fnt1, Brushes.Black, side, bun2y - 12)
                                side = side + 14
                            End If
                            mozi22 = mozi22.Substring(1)
                        Next i
                        ' The overline runs from just after the root sign to 7 px past the last
                        ' character. For "√2" from x0 it spans x0+19 to x0+40.
                        side3 = side + 7
                        If side2 <> 0 Then
                            pg.DrawLine(pen2b, side2, bun2y - 12 + 2, side3, bun2y - 12 + 1)
                        End If
                        ' Drawn even when sen is False; mozi2 is then empty.
                        pg.DrawString(mozi2, fnt1, Brushes.Black, side + 5, bun2y - 12)
                    End If
                End If
                ' Double-to-Integer conversion rounds half to even. When bai is 0 the quotient is
                ' infinite or NaN and this conversion throws OverflowException.
                sh2bai = sbun / bai
            Case 1
                ' Math.Round also rounds half to even, so a scaled length of 12.5 shows as 12.
                mozi1 = Math.Round(sbun / bai).ToString
                If sen Then
                    mozi2 = "cm"
                End If
                mozi = mozi1 & mozi2
                mozx = (mozi.Length / 2 * 15)
                If write Then
                    ' Unlike mode 0, the 20 px shift applies to every label here, not just
                    ' lowercase ones.
                    If syurui = 1 Then
                        bun2x = bun2x + 20
                    Else
                        bun2x = bun2x - 20
                    End If
                    If mozi1 >= "a" And mozi1 < "{" Then
                        pg.DrawString(mozi1, fntcc, Brushes.Black, bun2x - mozx, bun2y - 18)
                        pg.DrawString(mozi2, fnt1, Brushes.Black, bun2x - mozx + mozi1.Length * 15 + 2, bun2y - 12)
                    Else
                        pg.DrawString(mozi1, fnt1, Brushes.Black, bun2x - mozx, bun2y - 12)
                        pg.DrawString(mozi2, fnt1, Brushes.Black, bun2x - mozx + mozi1.Length * 15, bun2y - 12)
                    End If
                End If
                sh2bai = sbun / bai
            Case 2
                mozi1 = sh
                If sen Then
                    mozi2 = "cm"
                End If
                mozi = mozi1 & mozi2
                mozx = (mozi.Length / 2 * 15)
                If write = True Then
                    ' The fraction form is "#num/den#", for example "#3/4#". It must contain "/"
                    ' and a later "#"; otherwise IndexOf returns -1 and Strings.Left throws
                    ' ArgumentException.
                    If Microsoft.VisualBasic.Left(mozi1, 1) = "#" Then
                        mozi1 = sh
                        Dim moziX, moziY, moziTate, nagasa, moziW, side2, senW, side1 As Integer
                        moziX = bun2x - mozx
                        moziY = bun2y - 20 + 11
                        ' Trace for "#3/4#": this leaves "3/4# ", the "/" is at index 1, moziOue
                        ' becomes "3", the rest becomes "4# " plus padding, and moziSita becomes
                        ' "4".
                        mozi1 = mozi1.Remove(0, 1) + " "
                        moziTate = mozi1.IndexOf("/")
                        Dim moziOue As String = Strings.Left(mozi1, moziTate)
                        mozi1 = mozi1.Remove(0, moziTate + 1) + "   　  "
                        moziTate = mozi1.IndexOf("#")
                        Dim moziSita As String = Strings.Left(mozi1, moziTate)
                        mozi1 = mozi1.Remove(0, moziTate) + "    　 "
                        ' moziW, side2, senW and side1 start at 0. A numerator of "0" or a
                        ' denominator of "1" prints a single value with no bar, leaving senW and
                        ' side1 at 0 for the unit position.
                        If moziOue = "0" Then
                            pg.DrawString("0", fnt1, Brushes.Black, moziX + moziW, moziY)
                            moziW = moziW + 15
                            side2 = side2 + 1
                        ElseIf moziSita = "1" Then
                            pg.DrawString(moziOue, fnt1, Brushes.Black, moziX + moziW, moziY)
                            moziW = moziW + moziOue.Length * 15
                            side2 = side2 + moziOue.ToString.Length
                        ElseIf moziOue.ToString.Length < moziSita.ToString.Length Then
                            ' Shifts the shorter numerator right by 7 px per missing character to
                            ' centre it over the denominator. The numerator goes 13 px above
                            ' moziY, the denominator 11 below, and the bar 13 below.
                            nagasa = (moziSita.ToString.Length - moziOue.ToString.Length) * 7
                            pg.DrawString(moziOue.ToString, fnt1, Brushes.Black, moziX + moziW + 5 + nagasa, moziY - 13)
                            pg.DrawString(moziSita.ToString, fnt1, Brushes.Black, moziX + moziW + 5, 23 + moziY - 12)
                            senW = moziSita.ToString.Length * 13 + 5
                            pg.DrawLine(pen2b, moziX + moziW + 5, 25 + moziY - 12, moziX + moziW + senW + 7, 25 + moziY - 12)
                            side2 = side2 + moziSita.ToString.Length + 1
                        Else
                            ' Handles a numerator at least as long as the denominator, drawn
                            ' character by character so a "√" can carry an overline.
                            nagasa = (moziOue.ToString.Length - moziSita.ToString.Length) * 7
                            Dim X2, X4, x5, x6 As Integer
                            X2 = moziX + moziW + 5
                            side1 = 0
                            X4 = 0
                            x5 = 0
                            x6 = 0
                            For l As Integer = 0 To moziOue.Length - 1
                                ' A root sign takes 17 px, starts its overline 3 px later, widens
                                ' the bar by 6 px and pushes the denominator 2 px right.
                                If moziOue.Substring(l, 1) = "√" Then
                                    pg.DrawString("√", fnt1, Brushes.Black, X2, moziY - 12)
                                    X4 = X2 + 15 + 5
                                    X2 = X2 + 15 + 2
                                    side1 = 6
                                    x6 = 2

                                Else
                                    pg.DrawString(moziOue.Substring(l, 1), fnt1, Brushes.Black, X2, moziY - 13)
                                    X2 = X2 + 14
                                End If
                            Next
                            If side1 = 6 Then
                                x5 = X2 + 5
                                pg.DrawLine(pen2b, X4, moziY - 10, x5, moziY - 10)
                            End If

                            ' Trace for "#√3/2#" from moziX: the root is at +5, "3" at +22, the
                            ' overline runs +25 to +41, the denominator is at +14, and the bar
                            ' runs +5 to +44.
                            pg.DrawString(moziSita.ToString, fnt1, Brushes.Black, moziX + moziW + 5 + nagasa + x6, 23 + moziY - 12)
                            senW = moziOue.ToString.Length * 13 + 5
                            pg.DrawLine(pen2b, moziX + moziW + 5, 25 + moziY - 12, moziX + moziW + senW + 7 + side1, 25 + moziY - 12)

                        End If
                        ' The unit follows the fraction bar, at 49 px from moziX in the "#√3/2#"
                        ' trace.
                        If sen Then
                            pg.DrawString(mozi2, fnt1, Brushes.Black, moziX + moziW + senW + 7 + side1 + 5, bun2y - 12)
                        End If
                    Else
                        ' Same as mode 0's lowercase path, but the net shift is only 10 px.
                        If sh >= "a" And mozi1 < "{" Then
                            If syurui = 1 Then
                                bun2x = bun2x + 20 - 10
                            Else
                                bun2x = bun2x - 20 + 10
                            End If
                            pg.DrawString(mozi1, fntcc, Brushes.Black, bun2x - mozx, bun2y - 18)
                            pg.DrawString(mozi2, fnt1, Brushes.Black, bun2x - mozx + mozi1.Length * 15 + 2, bun2y - 12)

                        Else
                            Dim side, side2, side3 As Integer
                            mozi22 = sh
                            side = bun2x - mozx
                            side2 = 0
                            side3 = 0
                            For i As Integer = 1 To mozi22.Length
                                If Strings.Left(mozi22, 1) = "√" Then
                                    pg.DrawString("√", fnt1, Brushes.Black, side, bun2y - 12)
                                    side = side + 14 + 5
                                    side2 = side
                                Else
                                    pg.DrawString(Strings.Left(mozi22, 1), fnt1, Brushes.Black, side, bun2y - 12)
                                    side = side + 14
                                End If
                                mozi22 = mozi22.Substring(1)
                            Next i
                            side3 = side + 7
                            If side2 <> 0 Then
                                pg.DrawLine(pen2b, side2, bun2y - 12 + 2, side3, bun2y - 12 + 1)
                            End If

                            ' Unlike mode 0, the unit is skipped entirely when sen is False.
                            If sen Then
                                pg.DrawString(mozi2, fnt1, Brushes.Black, side + 5, bun2y - 12)
                            End If
                        End If
                    End If
                End If
                sh2bai = sbun / bai
            Case 3
                ' Same as mode 1, but the label stays at the anchor without the 20 px shift.
                mozi1 = Math.Round(sbun / bai).ToString
                If sen Then
                    mozi2 = "cm"
                End If
                mozi = mozi1 & mozi2
                mozx = (mozi.Length / 2 * 15)
                If write = True Then
                    If mozi1 >= "a" And mozi1 < "{" Then
                        pg.DrawString(mozi1, fntcc, Brushes.Black, bun2x - mozx, bun2y - 18)
                        pg.DrawString(mozi2, fnt1, Brushes.Black, bun2x - mozx + mozi1.Length * 15 + 2, bun2y - 12)
                    Else
                        pg.DrawString(mozi1, fnt1, Brushes.Black, bun2x - mozx, bun2y - 12)
                        pg.DrawString(mozi2, fnt1, Brushes.Black, bun2x - mozx + mozi1.Length * 15, bun2y - 12)
                    End If
                End If
                sh2bai = sbun / bai
        End Select
        If write = True Then
            Dim p1 As New Point(ax, ay)
            Dim p2 As New Point(gx, gy)
            Dim p3 As New Point(ex, ey)
            Dim p4 As New Point(g2x, g2y)
            Dim p5 As New Point(f2x, f2y)
            Dim p6 As New Point(bunx, buny)
            Dim p7 As New Point(shx, shy)
            Dim p8 As New Point(bx, by)
            Dim ps() As Point = {p1, p2, p3, p4, p5, p6, p7, p8}
            ' The spline passes through all eight points from A to B. The low tension of 0.2 keeps
            ' it close to straight pieces between them, so the bow's shape comes from the point
            ' offsets.
            pg.DrawCurve(npen, ps, 0.2)
        End If
        ' Returned whether or not anything was drawn. For example, sbun = 280 and bai = 20 give
        ' 14.
        Return sh2bai
    End Function
End Class
