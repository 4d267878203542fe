' Draws and measures labelled, bowed dimension marks for line segments, and puts small tick
' strokes on segments and arcs, using the form's graphics objects g and g4, pens and fonts.
' Senatailong is the main routine. It bends a dashed curve away from the segment through six
' points worked out from the segment angle, picks a label anchor just beyond the bulge, writes a
' text, fraction or number there and returns a length. Senlonghyouji and Senhyouji compute only
' such an anchor, Tenkaiten gives the rotation used by the tick routines, and Kouten intersects
' two lines. Each Integer() helper fills indices 1 and 2 and leaves index 0 at zero.
Partial Public Class Form91
    Inherits Form

    ''' <summary>
    ''' a and b are the segment ends. syurui 1 bends the curve and label to one side; any other
    ''' value bends them to the other. sh is the label text for modes 0 and 2, sen adds a "cm"
    ''' suffix and modori picks the mode. bai divides the pixel length for the shown number in modes
    ''' 1 and 3 and for the returned value in modes 0 and 1. With write False nothing is drawn, but
    ''' the return value is still worked out.
    ''' </summary>
    Function Senatailong(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer
        Dim kaku1 As Single

        Dim tb As String
        Dim mojis As String
        Dim mojis1 As String

        Dim x1 As Integer
        Dim ttc As Integer

        Dim p1 As Integer
        Dim p2 As Integer
        Dim p3 As Integer
        Dim p4 As Integer
        Dim p5 As Integer
        Dim p6 As Integer

        Dim pp5 As Integer
        Dim pp6 As Integer
        Dim pp7 As Integer
        Dim pp8 As Integer

        Dim wy As Integer

        Dim length7 As Integer
        Dim length14 As Integer
        Dim length21 As Integer

        Dim px As Integer
        Dim bx2 As Integer
        Dim by2 As Integer
        Dim syousetu As Integer

        Dim leng2 As Integer, leng3 As Integer
        Dim py As Integer, py2 As Integer

        Dim cx As Integer
        Dim cy As Integer

        Dim p1t As Integer
        Dim p2t As Integer
        Dim p3t As Integer
        Dim p4t As Integer
        Dim p5t As Integer
        Dim p6t As Integer

        Dim p2p1y As Integer

        Dim hosa1 As Single
        Dim hosa2 As Single
        Dim longIn As Integer

        ' 中点設定  cx cy
        cx = (ax + bx) / 2
        cy = (ay + by) / 2

        ' The dash pattern is set on the shared pen even when write is False, and it stays set on
        ' that pen after this call.
        npen.DashPattern = {4, 4, 4, 4}

        ' 線分の傾き
        kaku1 = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI

        ' 線分の長さ
        longIn = Math.Sqrt(Math.Pow(ax - bx, 2) + Math.Pow(ay - by, 2))

        ' These are 1/7, 2/7 and 3/7 of the length, rounded to Integer by VB's banker's rounding,
        ' like longIn itself. A 700-pixel segment gives 100, 200 and 300.
        length7 = longIn / 7
        length14 = longIn * 2 / 7
        length21 = longIn * 3 / 7

        ' hosa1 and hosa2 are the angles, in degrees, of a rise of 150 or 170 pixels over the full
        ' length, so they shrink as the segment grows. The 3/7 point turned by hosa1 sits
        ' length21·sin(hosa1) off the line. For 700 pixels, hosa1 ≈ 12.1° and the offset is ≈ 63.
        ' On long segments the offset tends to 3/7·150 ≈ 64, so the bulge keeps a near-constant
        ' height.
        hosa1 = Math.Abs(Math.Atan2(150, longIn) * 180 / Math.PI)
        hosa2 = Math.Abs(Math.Atan2(150 + 20, longIn) * 180 / Math.PI)

        ' p1–p3 step out from a at 1/7, 2/7 and 3/7 of the length, turned off the segment by 1.5,
        ' 1.2 and 1.0 times hosa1. p4–p6 mirror them from b, pointing back along the segment (180
        ' + kaku1) and turned the other way, so a, p1…p6, b form a symmetric arch. syurui 1 adds
        ' the turn at a; other values subtract it, which flips the arch to the other side.
        If syurui = 1 Then
            p1 = ax + length7 * Math.Cos((kaku1 + hosa1 * 1.5) / 180 * Math.PI)
            p1t = ay + length7 * Math.Sin((kaku1 + hosa1 * 1.5) / 180 * Math.PI)
            p2 = ax + length14 * Math.Cos((kaku1 + hosa1 * 1.2) / 180 * Math.PI)
            p2t = ay + length14 * Math.Sin((kaku1 + hosa1 * 1.2) / 180 * Math.PI)
            p3 = ax + length21 * Math.Cos((kaku1 + hosa1 * 1) / 180 * Math.PI)
            p3t = ay + length21 * Math.Sin((kaku1 + hosa1 * 1) / 180 * Math.PI)
            p4 = bx + length21 * Math.Cos((180 + kaku1 - hosa1 * 1) / 180 * Math.PI)
            p4t = by + length21 * Math.Sin((180 + kaku1 - hosa1 * 1) / 180 * Math.PI)
            p5 = bx + length14 * Math.Cos((180 + kaku1 - hosa1 * 1.2) / 180 * Math.PI)
            p5t = by + length14 * Math.Sin((180 + kaku1 - hosa1 * 1.2) / 180 * Math.PI)
            p6 = bx + length7 * Math.Cos((180 + kaku1 - hosa1 * 1.5) / 180 * Math.PI)
            p6t = by + length7 * Math.Sin((180 + kaku1 - hosa1 * 1.5) / 180 * Math.PI)
            ' pp5/pp6 and pp7/pp8 are the 3/7 points from each end at the wider hosa2 angle. Their
            ' midpoint lies on the perpendicular through the segment midpoint, just beyond the
            ' arch top: about 71 pixels off against 63 for a 700-pixel segment.
            pp5 = ax + length21 * Math.Cos((kaku1 + hosa2 * 1) / 180 * Math.PI)
            pp6 = ay + length21 * Math.Sin((kaku1 + hosa2 * 1) / 180 * Math.PI)
            pp7 = bx + length21 * Math.Cos((180 + kaku1 - hosa2 * 1) / 180 * Math.PI)
            pp8 = by + length21 * Math.Sin((180 + kaku1 - hosa2 * 1) / 180 * Math.PI)
        Else
            ' Same points with every turn negated, so the arch and anchor fall on the opposite
            ' side.
            p1 = ax + length7 * Math.Cos((kaku1 - hosa1 * 1.5) / 180 * Math.PI)
            p1t = ay + length7 * Math.Sin((kaku1 - hosa1 * 1.5) / 180 * Math.PI)
            p2 = ax + length14 * Math.Cos((kaku1 - hosa1 * 1.2) / 180 * Math.PI)
            p2t = ay + length14 * Math.Sin((kaku1 - hosa1 * 1.2) / 180 * Math.PI)
            p3 = ax + length21 * Math.Cos((kaku1 - hosa1 * 1) / 180 * Math.PI)
            p3t = ay + length21 * Math.Sin((kaku1 - hosa1 * 1) / 180 * Math.PI)
            p4 = bx + length21 * Math.Cos((180 + kaku1 + hosa1 * 1) / 180 * Math.PI)
            p4t = by + length21 * Math.Sin((180 + kaku1 + hosa1 * 1) / 180 * Math.PI)
            p5 = bx + length14 * Math.Cos((180 + kaku1 + hosa1 * 1.2) / 180 * Math.PI)
            p5t = by + length14 * Math.Sin((180 + kaku1 + hosa1 * 1.2) / 180 * Math.PI)
            p6 = bx + length7 * Math.Cos((180 + kaku1 + hosa1 * 1.5) / 180 * Math.PI)
            p6t = by + length7 * Math.Sin((180 + kaku1 + hosa1 * 1.5) / 180 * Math.PI)
            pp5 = ax + length21 * Math.Cos((kaku1 - hosa2 * 1) / 180 * Math.PI)
            pp6 = ay + length21 * Math.Sin((kaku1 - hosa2 * 1) / 180 * Math.PI)
            pp7 = bx + length21 * Math.Cos((180 + kaku1 + hosa2 * 1) / 180 * Math.PI)
            pp8 = by + length21 * Math.Sin((180 + kaku1 + hosa2 * 1) / 180 * Math.PI)
        End If

        ' 向きの表示座標
        p2p1y = (pp5 + pp7) / 2
        ' The anchor is the midpoint of the two hosa2 points: p2p1y holds its x and wy its y.
        wy = (pp6 + pp8) / 2
        ' If the anchor is within about 31.6 pixels of the segment midpoint (squared distance
        ' under 1000), as on short segments, only its x offset from the midpoint is stretched by
        ' 1.8 to move the label off the line. y is left unchanged.
        If (p2p1y - cx) ^ 2 + (wy - cy) ^ 2 < 1000 Then
            p2p1y = (p2p1y - cx) * 1.8 + cx
        End If

        ' Moves the anchor 20 pixels in x, the direction set by syurui. Mode 1, and the lowercase
        ' branches of modes 0 and 2, undo this before drawing; mode 3 and the other branches keep
        ' it.
        If syurui = 1 Then
            p2p1y = p2p1y - 20
        Else
            p2p1y = p2p1y + 20
        End If

        ' mojis1 stays empty unless sen asks for "cm", so drawing it with sen False puts nothing
        ' on screen.
        mojis1 = ""
        ' Mode 0 shows sh and returns length/bai. Mode 1 shows and returns length/bai rounded.
        ' Mode 2 shows sh, reading "#n/d#" as a stacked fraction, and returns the pixel length.
        ' Mode 3 shows length/bai rounded and returns the pixel length. Any other value draws only
        ' the curve and returns 0.
        Select Case modori
            Case 0
                mojis = sh
                If sen = True Then
                    mojis1 = "cm"
                End If
                tb = mojis & mojis1
                ' Half the label width at 15 pixels per character, used to centre the label on the
                ' anchor. "12" plus "cm" is 4 characters, giving an offset of 30.
                length14 = tb.Length / 2 * 15
                If write = True Then
                    ' Under binary string comparison this holds when the text starts with a
                    ' lowercase ASCII letter, since "{" is the character after "z". Such labels
                    ' are drawn in fntcc 6 pixels higher, with the suffix placed 15 pixels per
                    ' character later.
                    If sh >= "a" And mojis < "{" Then

                        If syurui = 1 Then
                            p2p1y = p2p1y + 20
                        Else
                            p2p1y = p2p1y - 20
                        End If

                        g.DrawString(mojis, fntcc, Brushes.Black, p2p1y - length14, wy - 18)
                        g.DrawString(mojis1, fnt1, Brushes.Black, p2p1y - length14 + mojis.Length * 15 + 2, wy - 12)
                    Else
                        mojis = sh

                        x1 = p2p1y - length14

                        Dim xst2 As Integer = 0
                        Dim xst3 As Integer = 0

                        ' Other labels are drawn one character at a time, 14 pixels apart. A "√"
                        ' takes 19 pixels and records where the overbar starts, so the bar covers
                        ' everything after the last "√". The For bound is read once, so consuming
                        ' mojis one character per pass does not shorten the loop.
                        For j = 1 To mojis.Length
                            If Strings.Left(mojis, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, x1, wy - 12)
                                x1 = x1 + 14 + 5
                                xst2 = x1
                            Else
                                g.DrawString(Strings.Left(mojis, 1), fnt1, Brushes.Black, x1, wy - 12)
                                x1 = x1 + 14
                            End If
                            mojis = mojis.Substring(1)
                        Next j

                        xst3 = x1 + 7

                        ' xst2 stays 0 when no "√" appeared, so no overbar is drawn. The bar ends
                        ' 7 pixels past the last character.
                        If xst2 <> 0 Then g.DrawLine(pen2b, xst2, wy - 12 + 2, xst3, wy - 12 + 1)

                        g.DrawString(mojis1, fnt1, Brushes.Black, x1 + 5, wy - 12)

                    End If

                End If

                ttc = longIn / bai

            Case 1

                ' Math.Round rounds halves to even: a length of 75 with bai 30 gives 2.5 and shows
                ' "2".
                mojis = Math.Round(longIn / bai).ToString
                If sen = True Then
                    mojis1 = "cm"
                End If

                tb = mojis & mojis1
                length14 = tb.Length / 2 * 15
                If write = True Then
                    ' Undoes the earlier 20-pixel shift so the number is centred on the anchor
                    ' itself.
                    If syurui = 1 Then
                        p2p1y = p2p1y + 20
                    Else
                        p2p1y = p2p1y - 20
                    End If

                    If mojis >= "a" And mojis < "{" Then
                        g.DrawString(mojis, fntcc, Brushes.Black, p2p1y - length14, wy - 18)
                        g.DrawString(mojis1, fnt1, Brushes.Black, p2p1y - length14 + mojis.Length * 15 + 2, wy - 12)
                    Else
                        g.DrawString(mojis, fnt1, Brushes.Black, p2p1y - length14, wy - 12)
                        g.DrawString(mojis1, fnt1, Brushes.Black, p2p1y - length14 + mojis.Length * 15, wy - 12)
                    End If
                End If
                ttc = longIn / bai

            Case 2
                mojis = sh
                If sen = True Then
                    mojis1 = "cm"
                End If

                tb = mojis & mojis1
                length14 = tb.Length / 2 * 15
                If write = True Then
                    ' A leading "#" marks a fraction written "#n/d#". The text must hold a "/"
                    ' after the first "#" and another "#" after that.
                    If Strings.Left(mojis, 1) = "#" Then

                        mojis = sh
                        bx2 = p2p1y - length14
                        ' by2 is 9 pixels above the anchor. Numerators are drawn at by2-13 (by2-12
                        ' for a lone value), denominators at by2+11 and the fraction bar at
                        ' by2+13.
                        by2 = wy - 20 + 11
                        ' Worked example "#2/3#": dropping the "#" gives "2/3# ", moji1 is "2",
                        ' the text after "/" starts "3#", and moji2 is "3".
                        mojis = mojis.Remove(0, 1) & " "
                        syousetu = mojis.IndexOf("/")
                        Dim moji1 As String = Strings.Left(mojis, syousetu)
                        mojis = mojis.Remove(0, syousetu + 1) & "   　  "
                        syousetu = mojis.IndexOf("#")
                        Dim moji2 As String = Strings.Left(mojis, syousetu)
                        mojis = mojis.Remove(0, syousetu) & "    　 "

                        ' leng4 is the running x offset from bx2. kakko becomes 6 when the
                        ' numerator holds a "√"; it then widens the bar and moves the suffix.
                        Dim leng4 As Integer
                        Dim kazu As Integer
                        Dim kakko As Integer
                        Dim kakko2 As Integer

                        ' A zero numerator shows just "0", and a denominator of "1" shows the
                        ' numerator alone; neither case draws a bar.
                        If moji1 = "0" Then
                            g.DrawString("0", fnt1, Brushes.Black, bx2 + leng4, by2)
                            leng4 = leng4 + 15
                            kazu = kazu + 1
                        ElseIf moji2 = "1" Then
                            g.DrawString(moji1, fnt1, Brushes.Black, bx2 + leng4, by2)
                            leng4 = leng4 + moji1.Length * 15
                            kazu = kazu + moji1.ToString.Length
                        ElseIf moji1.ToString.Length < moji2.ToString.Length Then
                            leng3 = (moji2.ToString.Length - moji1.ToString.Length) * 7
                            g.DrawString(moji1.ToString, fnt1, Brushes.Black, bx2 + leng4 + 5 + leng3, by2 - 13)
                            g.DrawString(moji2.ToString, fnt1, Brushes.Black, bx2 + leng4 + 5, 23 + by2 - 12)
                            leng2 = moji2.ToString.Length * 13 + 5
                            g.DrawLine(pen2b, bx2 + leng4 + 5, 25 + by2 - 12, bx2 + leng4 + leng2 + 7, 25 + by2 - 12)
                            kazu = kazu + moji2.ToString.Length + 1
                        Else

                            ' Otherwise the numerator sets the width. It is drawn character by
                            ' character, 14 pixels apart, so a "√" can get an overbar, and the
                            ' denominator is centred under it by leng3.
                            leng3 = (moji1.ToString.Length - moji2.ToString.Length) * 7
                            px = bx2 + leng4 + 5
                            kakko = 0 : kakko2 = 0
                            py = 0 : py2 = 0

                            For n = 0 To moji1.Length - 1
                                ' A "√" moves px 17 pixels and puts the overbar start (py) 3
                                ' pixels beyond that. A later "√" moves the start again, so the
                                ' bar begins after the last one.
                                If moji1.Substring(n, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, px, by2 - 12)
                                    py = px + 15 + 5
                                    px = px + 15 + 2
                                    kakko = 6
                                    py2 = 2
                                Else
                                    g.DrawString(moji1.Substring(n, 1), fnt1, Brushes.Black, px, by2 - 13)
                                    px = px + 14
                                End If
                            Next n

                            ' The overbar runs from py to 5 pixels past the last numerator
                            ' character, at by2-10.
                            If kakko = 6 Then
                                kakko2 = px + 5
                                g.DrawLine(pen2b, py, by2 - 10, kakko2, by2 - 10)
                            End If

                            ' With a "√", the denominator moves 2 pixels right (py2) and the
                            ' fraction bar grows by kakko, 6 pixels.
                            g.DrawString(moji2.ToString, fnt1, Brushes.Black, bx2 + leng4 + 5 + leng3 + py2, 23 + by2 - 12)
                            leng2 = moji1.ToString.Length * 13 + 5
                            g.DrawLine(pen2b, bx2 + leng4 + 5, 25 + by2 - 12, bx2 + leng4 + leng2 + 7 + kakko, 25 + by2 - 12)

                        End If

                        ' The suffix goes 5 pixels past the bar's right end, at the normal label
                        ' height rather than on the fraction rows.
                        If sen = True Then
                            g.DrawString(mojis1, fnt1, Brushes.Black, bx2 + leng4 + leng2 + 7 + kakko + 5, wy - 12)
                        End If
                    Else

                        ' Non-fraction text uses the same two layouts as mode 0, but here the
                        ' suffix is drawn only when sen is True.
                        If sh >= "a" And mojis < "{" Then

                            If syurui = 1 Then
                                p2p1y = p2p1y + 20
                            Else
                                p2p1y = p2p1y - 20
                            End If

                            g.DrawString(mojis, fntcc, Brushes.Black, p2p1y - length14, wy - 18)
                            g.DrawString(mojis1, fnt1, Brushes.Black, p2p1y - length14 + mojis.Length * 15 + 2, wy - 12)
                        Else
                            mojis = sh
                            x1 = p2p1y - length14

                            Dim xst7 As Integer = 0
                            Dim xst8 As Integer = 0

                            For j = 1 To mojis.Length
                                If Strings.Left(mojis, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, x1, wy - 12)
                                    x1 = x1 + 14 + 5
                                    xst7 = x1
                                Else
                                    g.DrawString(Strings.Left(mojis, 1), fnt1, Brushes.Black, x1, wy - 12)
                                    x1 = x1 + 14
                                End If
                                mojis = mojis.Substring(1)
                            Next j

                            xst8 = x1 + 7

                            If xst7 <> 0 Then g.DrawLine(pen2b, xst7, wy - 12 + 2, xst8, wy - 12 + 1)

                            If sen = True Then
                                g.DrawString(mojis1, fnt1, Brushes.Black, x1 + 5, wy - 12)
                            End If

                        End If
                    End If
                End If
                ttc = Math.Round(CDec(longIn))

            Case 3
                ' Shows the same number as mode 1, but the anchor keeps the 20-pixel shift and
                ' there is no "√" handling.
                mojis = Math.Round(longIn / bai).ToString
                If sen = True Then
                    mojis1 = "cm"
                End If

                tb = mojis & mojis1
                length14 = tb.Length / 2 * 15
                If write = True Then
                    If mojis >= "a" And mojis < "{" Then
                        g.DrawString(mojis, fntcc, Brushes.Black, p2p1y - length14, wy - 18)
                        g.DrawString(mojis1, fnt1, Brushes.Black, p2p1y - length14 + mojis.Length * 15 + 2, wy - 12)
                    Else
                        g.DrawString(mojis, fnt1, Brushes.Black, p2p1y - length14, wy - 12)
                        g.DrawString(mojis1, fnt1, Brushes.Black, p2p1y - length14 + mojis.Length * 15, wy - 12)
                    End If
                End If
                ttc = Math.Round(CDec(longIn))
        End Select

        ' The dashed curve goes through a, p1…p6, b and is drawn after the label. A tension of 0.2
        ' keeps the cardinal spline close to the straight pieces between these points.
        If write = True Then
            Dim Pb As Point = New Point(ax, ay)
            Dim P1b As Point = New Point(p1, p1t)
            Dim P2b As Point = New Point(p2, p2t)
            Dim P3b As Point = New Point(p3, p3t)
            Dim P4b As Point = New Point(p4, p4t)
            Dim P5b As Point = New Point(p5, p5t)
            Dim P6b As Point = New Point(p6, p6t)
            Dim Ptb As Point = New Point(bx, by)
            Dim pbs() As Point = {Pb, P1b, P2b, P3b, P4b, P5b, P6b, Ptb}
            g.DrawCurve(npen, pbs, 0.2)
        End If
        ' ttc is set in every listed mode whatever the value of write, so the length comes back
        ' even when nothing is drawn.
        Senatailong = ttc

    End Function

    ''' <summary>
    ''' Repeats Senatailong's hosa2 anchor calculation, without the near-midpoint stretch or the
    ''' 20-pixel shift. It returns the anchor x in index 1 and y in index 2; for a 700-pixel segment
    ''' the point is about 71 pixels off the segment midpoint.
    ''' </summary>
    Function Senlonghyouji(ax As Integer, ay As Integer, bx As Integer, by As Integer, syurui As Integer) As Integer()
        Dim kazu(2) As Integer
        Dim kaku1 As Single
        Dim p3 As Integer
        Dim p4 As Integer
        Dim length7 As Integer
        Dim length14 As Integer
        Dim length21 As Integer
        Dim cx As Integer
        Dim cy As Integer
        Dim p3t As Integer
        Dim p4t As Integer

        Dim p2p1y As Integer
        Dim p2p2y As Integer

        Dim hosa1 As Single
        Dim hosa2 As Single

        Dim longIn As Integer

        ' 中点設定  cx cy
        cx = (ax + bx) / 2
        cy = (ay + by) / 2
        ' 線分の傾き
        kaku1 = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        ' 線分の長さ
        longIn = Math.Sqrt(Math.Pow(ax - bx, 2) + Math.Pow(ay - by, 2))
        length7 = longIn / 7
        length14 = longIn * 2 / 7
        length21 = longIn * 3 / 7
        hosa1 = Math.Abs(Math.Atan2(150, longIn) * 180 / Math.PI)
        hosa2 = Math.Abs(Math.Atan2(150 + 20, longIn) * 180 / Math.PI)
        If syurui = 1 Then
            p3 = ax + length21 * Math.Cos((kaku1 + hosa2 * 1) / 180 * Math.PI)
            p3t = ay + length21 * Math.Sin((kaku1 + hosa2 * 1) / 180 * Math.PI)
            p4 = bx + length21 * Math.Cos((180 + kaku1 - hosa2 * 1) / 180 * Math.PI)
            p4t = by + length21 * Math.Sin((180 + kaku1 - hosa2 * 1) / 180 * Math.PI)
        Else
            p3 = ax + length21 * Math.Cos((kaku1 - hosa2 * 1) / 180 * Math.PI)
            p3t = ay + length21 * Math.Sin((kaku1 - hosa2 * 1) / 180 * Math.PI)
            p4 = bx + length21 * Math.Cos((180 + kaku1 + hosa2 * 1) / 180 * Math.PI)
            p4t = by + length21 * Math.Sin((180 + kaku1 + hosa2 * 1) / 180 * Math.PI)
        End If
        ' 向きの表示座標
        p2p1y = (p3 + p4) / 2
        p2p2y = (p3t + p4t) / 2
        kazu(1) = p2p1y
        kazu(2) = p2p2y

        Senlonghyouji = kazu
    End Function

    ''' <summary>
    ''' Same as Senlonghyouji, but the angle comes from a 110-pixel rise, so the point lies nearer
    ''' the segment: about 47 pixels off for a 700-pixel segment instead of 71.
    ''' </summary>
    Function Senhyouji(ax As Integer, ay As Integer, bx As Integer, by As Integer, syurui As Integer) As Integer()
        Dim kazu(2) As Integer
        Dim kaku1 As Single
        Dim p3 As Integer
        Dim p4 As Integer
        Dim length7 As Integer
        Dim length14 As Integer
        Dim length21 As Integer
        Dim cx As Integer
        Dim cy As Integer
        Dim p3t As Integer
        Dim p4t As Integer

        Dim p2p1y As Integer
        Dim p2p2y As Integer

        Dim hosa1 As Single
        Dim hosa2 As Single

        Dim longIn As Integer

        ' 中点設定  cx cy
        cx = (ax + bx) / 2
        cy = (ay + by) / 2
        ' 線分の傾き
        kaku1 = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        ' 線分の長さ
        longIn = Math.Sqrt(Math.Pow(ax - bx, 2) + Math.Pow(ay - by, 2))
        length7 = longIn / 7
        length14 = longIn * 2 / 7
        length21 = longIn * 3 / 7
        hosa1 = Math.Abs(Math.Atan2(80, longIn) * 180 / Math.PI)
        hosa2 = Math.Abs(Math.Atan2(110, longIn) * 180 / Math.PI)
        If syurui = 1 Then
            p3 = ax + length21 * Math.Cos((kaku1 + hosa2 * 1) / 180 * Math.PI)
            p3t = ay + length21 * Math.Sin((kaku1 + hosa2 * 1) / 180 * Math.PI)
            p4 = bx + length21 * Math.Cos((180 + kaku1 - hosa2 * 1) / 180 * Math.PI)
            p4t = by + length21 * Math.Sin((180 + kaku1 - hosa2 * 1) / 180 * Math.PI)
        Else
            p3 = ax + length21 * Math.Cos((kaku1 - hosa2 * 1) / 180 * Math.PI)
            p3t = ay + length21 * Math.Sin((kaku1 - hosa2 * 1) / 180 * Math.PI)
            p4 = bx + length21 * Math.Cos((180 + kaku1 + hosa2 * 1) / 180 * Math.PI)
            p4t = by + length21 * Math.Sin((180 + kaku1 + hosa2 * 1) / 180 * Math.PI)
        End If
        ' 向きの表示座標
        p2p1y = (p3 + p4) / 2
        p2p2y = (p3t + p4t) / 2
        kazu(1) = p2p1y
        kazu(2) = p2p2y

        Senhyouji = kazu
    End Function

    ''' <summary>
    ''' Turns (xx, yy) about (cx, cy) by an degrees with the standard rotation matrix and rounds the
    ''' result to Integer. With y growing downward, positive angles turn clockwise on screen: (10,
    ''' 0) turned 90 about the origin gives (0, 10).
    ''' </summary>
    Function Tenkaiten(cx As Integer, cy As Integer, xx As Integer, yy As Integer, an As Single) As Integer()
        Dim kazu(2) As Integer
        Dim ax As Integer
        Dim ay As Integer
        Dim px As Integer
        Dim py As Integer
        Dim an1 As Single
        an1 = an / 180 * Math.PI

        px = xx - cx
        py = yy - cy
        ax = cx + px * Math.Cos(an1) - py * Math.Sin(an1)
        ay = cy + px * Math.Sin(an1) + py * Math.Cos(an1)

        kazu(1) = ax
        kazu(2) = ay
        Tenkaiten = kazu
    End Function

    ''' <summary>
    ''' Returns where the infinite line through points 1 and 2 meets the line through points 3 and
    ''' 4, with x in index 1 and y in index 2, each rounded. The denominator is the cross product of
    ''' the two direction vectors, so the lines must not be parallel. For (0,0)-(10,10) and
    ''' (0,10)-(10,0), k = 200 and k2 = 1000, so x = 5, and y likewise comes out as 5.
    ''' </summary>
    Function Kouten(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, x4 As Integer, y4 As Integer) As Integer()
        Dim kazu(2) As Integer
        Dim c1 As Integer
        Dim c2 As Integer
        Dim k As Integer
        Dim k2 As Integer

        k = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        k2 = (y3 - y2) * (x2 - x1) * (x4 - x3) + x2 * (y2 - y1) * (x4 - x3) - x3 * (y4 - y3) * (x2 - x1)
        c1 = k2 / k

        ' y uses the same formula with x and y swapped. Here k2 is the denominator, equal to minus
        ' the earlier k.
        k2 = (x2 - x1) * (y4 - y3) - (x4 - x3) * (y2 - y1)
        k = (x3 - x2) * (y2 - y1) * (y4 - y3) + y2 * (x2 - x1) * (y4 - y3) - y3 * (x4 - x3) * (y2 - y1)
        c2 = k / k2

        kazu(1) = c1
        kazu(2) = c2

        Kouten = kazu

    End Function

    ''' <summary>
    ''' Draws two parallel 16-pixel strokes, 6 pixels apart, centred on the segment midpoint and
    ''' crossing the segment at right angles.
    ''' </summary>
    Sub SenEkigo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Dim tx(4) As Integer
        Dim ty(4) As Integer
        Dim rx(4) As Integer
        Dim ry(4) As Integer
        Dim cx As Integer
        Dim cy As Integer
        Dim kaku1 As Single
        Dim kazu(2) As Integer

        cx = (x1 + x2) / 2
        cy = (y1 + y2) / 2
        ' 線分の傾き
        kaku1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        tx(1) = -8 + cx
        tx(2) = 8 + cx
        tx(3) = -8 + cx
        tx(4) = 8 + cx
        ty(1) = -3 + cy
        ty(2) = -3 + cy
        ty(3) = 3 + cy
        ty(4) = 3 + cy

        ' The strokes are laid out horizontally around the midpoint and turned by the segment
        ' angle plus 90 degrees. kaku1 is measured from b to a here; that only shifts the angle by
        ' 180, which gives the same pair of strokes.
        For i = 1 To 4
            kazu = Tenkaiten(cx, cy, tx(i), ty(i), kaku1 + 90)
            rx(i) = kazu(1)
            ry(i) = kazu(2)
        Next i
        g.DrawLine(pen2b, rx(1), ry(1), rx(2), ry(2))
        g.DrawLine(pen2b, rx(3), ry(3), rx(4), ry(4))
    End Sub

    ''' <summary>
    ''' Draws the same pair of strokes on g4, at radius rr from (cx, cy) along the mean of an1 and
    ''' an2 in degrees. The strokes lie along that radius, so they cross an arc of radius rr at that
    ''' angle. With rr 50 and angles 0 and 90, they run from about radius 42 to 58 along 45 degrees.
    ''' </summary>
    Sub GKoEkigo(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim tx(4) As Integer
        Dim ty(4) As Integer
        Dim rx(4) As Integer
        Dim ry(4) As Integer
        Dim tkai(2) As Integer
        tx(1) = cx + rr - 8
        tx(2) = cx + rr + 8
        tx(3) = cx + rr - 8
        tx(4) = cx + rr + 8
        ty(1) = cy - 3
        ty(2) = cy - 3
        ty(3) = cy + 3
        ty(4) = cy + 3
        For i = 1 To 4
            tkai = Tenkaiten(cx, cy, tx(i), ty(i), (an1 + an2) / 2)
            rx(i) = tkai(1)
            ry(i) = tkai(2)
        Next i
        g4.DrawLine(pen2b, rx(1), ry(1), rx(2), ry(2))
        g4.DrawLine(pen2b, rx(3), ry(3), rx(4), ry(4))
    End Sub

    ''' <summary>
    ''' Same stroke pair and placement as GKoEkigo, drawn on g instead of g4.
    ''' </summary>
    Sub KoEkigo(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim tx(4) As Integer
        Dim ty(4) As Integer
        Dim rx(4) As Integer
        Dim ry(4) As Integer
        Dim tkai(2) As Integer
        tx(1) = cx + rr - 8
        tx(2) = cx + rr + 8
        tx(3) = cx + rr - 8
        tx(4) = cx + rr + 8
        ty(1) = cy - 3
        ty(2) = cy - 3
        ty(3) = cy + 3
        ty(4) = cy + 3
        For i = 1 To 4
            tkai = Tenkaiten(cx, cy, tx(i), ty(i), (an1 + an2) / 2)
            rx(i) = tkai(1)
            ry(i) = tkai(2)
        Next i
        g.DrawLine(pen2b, rx(1), ry(1), rx(2), ry(2))
        g.DrawLine(pen2b, rx(3), ry(3), rx(4), ry(4))
    End Sub

    ''' <summary>
    ''' Single-stroke form of KoEkigo: one 16-pixel stroke along the radius, centred at radius rr on
    ''' the mean angle, drawn on g.
    ''' </summary>
    Sub KoEkigo1(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim tx(2) As Integer
        Dim ty(2) As Integer
        Dim rx(2) As Integer
        Dim ry(2) As Integer
        Dim tkai(2) As Integer
        tx(1) = cx + rr - 8
        tx(2) = cx + rr + 8
        ty(1) = cy
        ty(2) = cy
        For i = 1 To 2
            tkai = Tenkaiten(cx, cy, tx(i), ty(i), (an1 + an2) / 2)
            rx(i) = tkai(1)
            ry(i) = tkai(2)
        Next i
        g.DrawLine(pen2b, rx(1), ry(1), rx(2), ry(2))

    End Sub
End Class
