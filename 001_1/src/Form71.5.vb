' Three drawing helpers for this form paint onto its shared graphics objects. gyou23 lays a
' marked-up string onto g3 one character at a time, keeping a horizontal pen offset and a width
' count that trigger line wraps, and turns delimited runs into square roots, arcs, plus-minus
' signs and stacked fractions. twoone finds the foot of the perpendicular from point C to line AB,
' can draw that perpendicular on g with a right-angle mark, and returns the foot. senho3 draws a
' bowed dimension curve between two points on g and centres a label just beyond its middle. The
' three share the form's fonts and pens but never call one another.
Partial Public Class Form71
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws st starting at (xx, yy). yokocnt is the pen's x offset within the current line and
    ''' tatecnt counts width units: 1 per narrow glyph, 2 per wide one, and run lengths plus extras
    ''' for markup. su sets the line length. xx and yy are passed by value, so the caller's values
    ''' are untouched.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim yokocnt, tatecnt As Integer
        Dim tate As Integer = 40
        ' Text is placed 12 pixels below the requested y, and each wrap adds tate (40) more.
        yy = 12 + yy
        yokocnt = 0
        tatecnt = 0
        Dim yobi3 As Integer
        Dim cut, ry, h, j, k, l, y, r, ka, kb As Integer
        Dim buyo, buyo1, buyo2, buyo3 As String
        Dim sstring As Integer
        sstring = st.Length

        ' The pass count is fixed at the starting length, and every pass drops the first character
        ' at its end, so the current character is always Strings.Left(st, 1). Markup branches
        ' consume several characters at once and append spaces to make up for them, which keeps st
        ' from running empty before the last pass. Padding spaces still reached are handled by the
        ' final Else branch.
        For i = 1 To sstring
            ' Lowercase a–z use fntcc, drawn 6 pixels higher than other text; m and w advance 22
            ' pixels, the other letters 15.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + yokocnt, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    yokocnt = yokocnt + 22
                Else
                    yokocnt = yokocnt + 15
                End If
                tatecnt = tatecnt + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' ~ draws the digit 3 in fntt, and ^ below draws 2 the same way; each advances 12
                ' pixels and one width unit.
                g3.DrawString("3", fntt, Brushes.Black, xx + yokocnt + 3, yy)
                yokocnt = yokocnt + 12
                tatecnt = tatecnt + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' &...& wraps a radicand: the √ sign is drawn, the enclosed text follows 19 pixels
                ' later, and a bar is laid along its top edge. For "&12&" the pen advances 2*16+24
                ' = 56 pixels and the width count rises by 3.
                st = st.Remove(0, 1) + "   "
                ' A closing marker must follow, here and in the @, ¢ and # branches; without one
                ' IndexOf gives -1 and Strings.Left rejects the negative length.
                cut = st.IndexOf("&")
                buyo1 = Strings.Left(st, cut)
                buyo2 = ""
                For shi = 1 To buyo1.Length + 2
                    buyo2 += " "
                Next shi
                ' Drops the enclosed text but leaves the closing & first, so the Remove at the end
                ' of the pass consumes it; the appended spaces cover the characters removed here.
                st = st.Remove(0, cut) + buyo2
                buyo3 = "√"
                g3.DrawString(buyo3, fnt, Brushes.Black, xx + yokocnt + 3, yy)
                g3.DrawString(buyo1, fnt, Brushes.Black, xx + yokocnt + 3 + 19, yy)
                yokocnt = yokocnt + buyo1.Length * 16 + 24
                tatecnt = tatecnt + buyo1.Length + 1
                ' Runs from the left of the radicand to the new pen position, 1 pixel below the
                ' text's top; with "12" it spans the last 32 pixels.
                g3.DrawLine(pen1b, xx + yokocnt - (buyo1.Length) * 16, yy + 1, xx + yokocnt, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                ' @...@ draws the enclosed run in fnt as one string, at 16 pixels and one width
                ' unit per character.
                st = st.Remove(0, 1) + "   "
                cut = st.IndexOf("@")
                buyo1 = Strings.Left(st, cut)
                buyo2 = ""
                For shi = 1 To buyo1.Length + 2
                    buyo2 += " "
                Next shi
                st = st.Remove(0, cut) + buyo2
                g3.DrawString(buyo1, fnt, Brushes.Black, xx + yokocnt + 3, yy)
                yokocnt = yokocnt + buyo1.Length * 16
                tatecnt = tatecnt + buyo1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                cut = st.IndexOf("¢")
                buyo1 = Strings.Left(st, cut)
                buyo2 = ""
                For shi = 1 To buyo1.Length + 2
                    buyo2 += " "
                Next shi
                st = st.Remove(0, cut) + buyo2
                g3.DrawString(buyo1, fnt, Brushes.Black, xx + yokocnt + 3, yy)
                yokocnt = yokocnt + buyo1.Length * 16
                tatecnt = tatecnt + buyo1.Length
                ' After the advance, xx + yokocnt - len*8 is the run's horizontal centre. The
                ' 24-by-10 box starts 8 pixels left of it, and the 185° to 355° sweep takes the
                ' part of the ellipse through its top, capping the run.
                g3.DrawArc(pen1b, xx + yokocnt - buyo1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Æ is drawn as + over -, 2 pixels up and 8 down, advancing 17 pixels.
                g3.DrawString("+", fnt, Brushes.Black, xx + yokocnt + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + yokocnt + 3, yy + 8)
                yokocnt = yokocnt + 17
                tatecnt = tatecnt + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + yokocnt + 3, yy)
                yokocnt = yokocnt + 12
                tatecnt = tatecnt + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' #num/den# is a stacked fraction: buyo takes the text before the slash and buyo2
                ' the text up to the closing #. For "#1/12#", buyo is "1" and buyo2 is "12".
                st = st.Remove(0, 1) + " "
                cut = st.IndexOf("/")
                buyo = Strings.Left(st, cut)
                st = st.Remove(0, cut + 1) + "   　  "
                cut = st.IndexOf("#")
                buyo2 = Strings.Left(st, cut)
                ' Leaves the closing # for the Remove at the end of the pass, and pads with spaces
                ' and ideographic spaces for everything taken here.
                st = st.Remove(0, cut) + "    　 " + Space(buyo.Length + buyo2.Length)

                ' A numerator of "0" collapses the fraction to a plain 0; a denominator of "1"
                ' prints the numerator inline at 15 pixels per character.
                If buyo = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + yokocnt, yy)
                    yokocnt = yokocnt + 15
                    tatecnt = tatecnt + 1
                ElseIf buyo2 = "1" Then
                    g3.DrawString(buyo, fnt, Brushes.Black, xx + yokocnt, yy)
                    yokocnt = yokocnt + buyo.Length * 15
                    tatecnt = tatecnt + buyo.ToString.Length

                ElseIf buyo.ToString.Length < buyo2.ToString.Length Then

                    ' When the numerator is shorter, it is drawn 12 pixels above the line and
                    ' shifted right by 7 pixels per character of difference to centre it; with "1"
                    ' over "12", h is 7.
                    h = (buyo2.ToString.Length - buyo.ToString.Length) * 7
                    If buyo = "x" Then
                        g3.DrawString(buyo.ToString, fntcc, Brushes.Black, xx + yokocnt + h + 5, yy - 12 - 5)
                    Else
                        g3.DrawString(buyo.ToString, fnt, Brushes.Black, xx + yokocnt + h + 5, yy - 12)
                    End If

                    For y = 0 To buyo2.Length - 1
                        If buyo2.Substring(y, 1) >= "a" And buyo2.Substring(y, 1) <= "z" Then
                            ' Denominator characters sit at yy + 11, 15 pixels apart, with
                            ' lowercase letters in fntcc 5 pixels higher.
                            g3.DrawString(buyo2.Substring(y, 1), fntcc, Brushes.Black, xx + yokocnt + 5 + 15 * y, 23 + yy - 12 - 5)
                        Else
                            g3.DrawString(buyo2.Substring(y, 1), fnt, Brushes.Black, xx + yokocnt + 5 + 15 * y, 23 + yy - 12)
                        End If

                    Next

                    If rnd.Next(0, 2) > 5 Then
                        If buyo2 = "x" Then
                            g3.DrawString(buyo2.ToString, fntcc, Brushes.Black, xx + yokocnt + 5, 23 + yy - 12 - 5)
                        ElseIf buyo2 = "2x" Then
                            g3.DrawString("2", fnt, Brushes.Black, xx + yokocnt + 5, 23 + yy - 12)
                            g3.DrawString("x", fntcc, Brushes.Black, xx + yokocnt + 5 + 15, 23 + yy - 12 - 5)
                        ElseIf buyo2 = "3x" Then
                            g3.DrawString("3", fnt, Brushes.Black, xx + yokocnt + 5, 23 + yy - 12)
                            g3.DrawString("x", fntcc, Brushes.Black, xx + yokocnt + 5 + 15, 23 + yy - 12 - 5)
                        ElseIf buyo2 = "x+3" Then
                            g3.DrawString("x", fntcc, Brushes.Black, xx + yokocnt + 5, 23 + yy - 12 - 5)
                            g3.DrawString("+3", fnt, Brushes.Black, xx + yokocnt + 5 + 15, 23 + yy - 12)
                        ElseIf buyo2 = "x+4" Then
                            g3.DrawString("x", fntcc, Brushes.Black, xx + yokocnt + 5, 23 + yy - 12 - 5)
                            g3.DrawString("+4", fnt, Brushes.Black, xx + yokocnt + 5 + 15, 23 + yy - 12)
                        Else
                            g3.DrawString(buyo2.ToString, fnt, Brushes.Black, xx + yokocnt + 5, 23 + yy - 12)
                        End If
                    End If

                    ' The fraction bar at yy + 13 spans l + 2 pixels, starting 5 pixels in. With a
                    ' two-character denominator l is 31, so the pen then advances 43 pixels and
                    ' the width count rises by 3.
                    l = buyo2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + yokocnt + 5, 25 + yy - 12, xx + yokocnt + l + 7, 25 + yy - 12)

                    yokocnt = yokocnt + l + 7 + 5
                    tatecnt = tatecnt + buyo2.ToString.Length + 1
                Else
                    ' When the numerator is at least as long, it is drawn one character at a time
                    ' so that a √ inside it can start a root bar, and h now shifts the denominator
                    ' instead.
                    h = (buyo.ToString.Length - buyo2.ToString.Length) * 7
                    ry = xx + yokocnt + 5
                    r = 0
                    ka = 0
                    kb = 0
                    y = 0
                    yobi3 = 0
                    For cut = 0 To buyo.Length - 1
                        ' After √, ka marks where the root bar begins, r adds 6 pixels to the
                        ' fraction bar and pen advance, and y shifts the denominator 2 pixels
                        ' right.
                        If buyo.Substring(cut, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, ry, yy - 12)
                            ka = ry + 15 + 5
                            ry = ry + 15 + 2
                            r = 6
                            y = 2
                        ElseIf buyo.Substring(cut, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, ry, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, ry, yy - 4)
                            ry = ry + 14
                        Else
                            g3.DrawString(buyo.Substring(cut, 1), fnt, Brushes.Black, ry, yy - 12)
                            ry = ry + 14
                        End If
                        If r = 6 Then
                            ' Only a + or - after the √ sets kb, 5 pixels past that sign's left
                            ' edge, so the root bar stops there; a later sign moves kb to it.
                            If buyo.Substring(cut, 1) = "+" Or buyo.Substring(cut, 1) = "-" Then
                                kb = ry + 5 - 14
                            End If
                        End If
                    Next

                    ' Worked case: numerator "√3+1" starting at X puts ka at X+20, kb at X+36 and
                    ' ry at X+59, so yobi3 is X+64 and the bar covers X+20 to X+36 over the 3.
                    ' With no sign, kb stays 0 and the bar runs to the end of the numerator.
                    If r = 6 Then
                        yobi3 = ry + 5
                        If yobi3 > kb And kb > 0 Then
                            g3.DrawLine(pen1b, ka, yy - 11, kb, yy - 11)
                        Else
                            g3.DrawLine(pen1b, ka, yy - 11, yobi3, yy - 11)
                        End If
                    End If

                    ' Each denominator character is offset by h for centring and by y when a root
                    ' was drawn.
                    For cut = 0 To buyo2.Length - 1
                        If buyo2.Substring(cut, 1) >= "a" And buyo2.Substring(cut, 1) <= "z" Then
                            g3.DrawString(buyo2.Substring(cut, 1), fntcc, Brushes.Black, xx + yokocnt + 5 + h + y + 15 * cut, 23 + yy - 12 - 5)
                        Else
                            g3.DrawString(buyo2.Substring(cut, 1), fnt, Brushes.Black, xx + yokocnt + 5 + h + y + 15 * cut, 23 + yy - 12)
                        End If
                    Next
                    If rnd.Next(0, 2) > 5 Then
                        If buyo2 = "x" Then
                            g3.DrawString(buyo2.ToString, fntcc, Brushes.Black, xx + yokocnt + 5 + h + y, 23 + yy - 12 - 5)
                        ElseIf buyo2 = "2x" Then
                            g3.DrawString("2", fnt, Brushes.Black, xx + yokocnt + 5 + h + y, 23 + yy - 12)
                            g3.DrawString("x", fntcc, Brushes.Black, xx + yokocnt + 5 + h + y + 15, 23 + yy - 12 - 5)
                        ElseIf buyo2 = "3x" Then
                            g3.DrawString("3", fnt, Brushes.Black, xx + yokocnt + 5 + h + y, 23 + yy - 12)
                            g3.DrawString("x", fntcc, Brushes.Black, xx + yokocnt + 5 + h + y + 15, 23 + yy - 12 - 5)
                        ElseIf buyo2 = "x+3" Then
                            g3.DrawString("x", fntcc, Brushes.Black, xx + yokocnt + 5 + h + y, 23 + yy - 12 - 5)
                            g3.DrawString("+3", fnt, Brushes.Black, xx + yokocnt + 5 + h + y + 15, 23 + yy - 12)
                        ElseIf buyo2 = "x+4" Then
                            g3.DrawString("x", fntcc, Brushes.Black, xx + yokocnt + 5 + h + y, 23 + yy - 12 - 5)
                            g3.DrawString("+4", fnt, Brushes.Black, xx + yokocnt + 5 + h + y + 15, 23 + yy - 12)
                        Else
                            g3.DrawString(buyo2.ToString, fnt, Brushes.Black, xx + yokocnt + 5 + h + y, 23 + yy - 12)
                        End If
                    End If
                    ' Here the bar length follows the numerator and is widened by r after a root;
                    ' "√3+1" gives l = 57 and, with r = 6, a pen advance of 75.
                    l = buyo.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + yokocnt + 5, 25 + yy - 12, xx + yokocnt + l + 7 + r, 25 + yy - 12)

                    yokocnt = yokocnt + l + 7 + 5 + r
                    tatecnt = tatecnt + buyo.ToString.Length + 1
                End If

            Else
                ' Any other character is drawn in fnt. When LenB of it equals its length, it
                ' counts as one unit and 14 pixels; otherwise it counts as two units and advances
                ' 28 pixels, or 12 for °.
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + yokocnt, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    yokocnt = yokocnt + 14
                    tatecnt = tatecnt + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        yokocnt = yokocnt + 12
                    Else
                        yokocnt = yokocnt + 28
                    End If

                    tatecnt = tatecnt + 2
                End If
            End If
            ' Wrap test: with su = 10, a line breaks once the width count reaches 20 or the pen
            ' passes 270 pixels, whichever comes first.
            If tatecnt >= su * 2 Or yokocnt > 27 * su Then
                ' If the next character is a full stop or comma, it is drawn at the end of this
                ' line instead of opening the next one.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + yokocnt, yy)
                    ' Appending a space and dropping the current character here, together with the
                    ' Remove below, consumes that punctuation while keeping the string length in
                    ' step with the remaining passes.
                    st += " "
                    st = st.Remove(0, 1)
                End If
                yobi3 = yokocnt
                tatecnt = 0
                yy = yy + tate
                yokocnt = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub

    ''' <summary>
    ''' Returns the foot of the perpendicular from C onto line AB in elements 1 and 2 of a
    ''' three-slot array, with element 0 left at 0, and draws on g according to kaku.
    ''' </summary>
    Function twoone(ax As Integer, ay As Integer, bx As Integer, by As Integer, cx As Integer, cy As Integer, kaku As Integer) As Integer()

        Dim c, d As Integer
        Dim rr(2) As Integer
        ' c is the squared length of AB; d/c expands B plus the projection of BC onto AB, giving
        ' the foot's x.
        c = (ay - by) ^ 2 + (ax - bx) ^ 2
        d = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx
        ' The Double quotient is rounded into an Integer. Example: A = (0,0), B = (10,10) and C =
        ' (10,0) give c = 200, d = 1000 and x = 5.
        rr(1) = d / c
        ' y comes from the slope of AB through B, or equals cy when AB is vertical, and A must
        ' differ from B or c is zero. The example above gives 5.
        If ax = bx Then
            rr(2) = cy
        Else
            rr(2) = (ay - by) * (rr(1) - bx) / (ax - bx) + by
        End If

        ' kaku 0 only computes; 1 draws the perpendicular from C to the foot with pen2b; 2 and 3
        ' also add a right-angle mark at the foot, on opposite sides.
        Select Case kaku
            Case 0

            Case 1
                g.DrawLine(pen2b, cx, cy, rr(1), rr(2))

            Case 2
                g.DrawLine(pen2b, cx, cy, rr(1), rr(2))
                ' This is the direction from the foot toward C in degrees; if C lies on AB the two
                ' points coincide, and Atan2(0, 0) returns 0.
                Dim txt As Single = Math.Atan2(cy - rr(2), cx - rr(1)) / Math.PI * 180
                Dim x, y As Integer
                Dim xx, yy, xxx, yyy As Integer
                Dim rr2 As Integer = 20
                ' (x, y) is 20 pixels from the foot along the perpendicular, (xx, yy) is 20 pixels
                ' along AB at 90° to it, and (xxx, yyy) is about 20·√2 pixels out at 45°, the
                ' square's far corner; the two lines below draw the mark's two sides.
                x = rr(1) + rr2 * Math.Cos(txt / 180 * Math.PI)
                y = rr(2) + rr2 * Math.Sin(txt / 180 * Math.PI)

                xx = rr2 * Math.Cos((90 + txt) / 180 * Math.PI)
                yy = rr2 * Math.Sin((90 + txt) / 180 * Math.PI)
                xx = rr(1) + xx
                yy = rr(2) + yy

                xxx = rr2 * 1.41 * Math.Cos((txt + 45) / 180 * Math.PI)
                yyy = rr2 * 1.41 * Math.Sin((txt + 45) / 180 * Math.PI)
                xxx = rr(1) + xxx
                yyy = rr(2) + yyy

                g.DrawLine(pen1b, x, y, xxx, yyy)
                g.DrawLine(pen1b, xx, yy, xxx, yyy)

            Case 3
                g.DrawLine(pen2b, cx, cy, rr(1), rr(2))
                Dim txt As Single = Math.Atan2(cy - rr(2), cx - rr(1)) / Math.PI * 180
                Dim x, y As Integer
                Dim xx, yy, xxx, yyy As Integer
                Dim rr2 As Integer = 20
                x = rr(1) + rr2 * Math.Cos(txt / 180 * Math.PI)
                y = rr(2) + rr2 * Math.Sin(txt / 180 * Math.PI)

                ' The same mark is built at -90° and -45°, so it sits on the other side of the
                ' perpendicular.
                xx = rr2 * Math.Cos((-90 + txt) / 180 * Math.PI)
                yy = rr2 * Math.Sin((-90 + txt) / 180 * Math.PI)
                xx = rr(1) + xx
                yy = rr(2) + yy

                xxx = rr2 * 1.41 * Math.Cos((txt - 45) / 180 * Math.PI)
                yyy = rr2 * 1.41 * Math.Sin((txt - 45) / 180 * Math.PI)
                xxx = rr(1) + xxx
                yyy = rr(2) + yyy

                g.DrawLine(pen1b, x, y, xxx, yyy)
                g.DrawLine(pen1b, xx, yy, xxx, yyy)

        End Select
        ' The foot is returned for every kaku, including values that draw nothing.
        Return rr
    End Function
    ''' <summary>
    ''' Draws a smooth bowed curve from A to B on g, with a label near its middle; syurui picks the
    ''' side of the bow.
    ''' </summary>
    Sub senho3(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean)

        ' This is the direction from A to B in degrees; points measured from B use this angle plus
        ' 180, so they point back toward A.
        Dim txt As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim x, y As Integer
        Dim xx, yy, xxx, yyy As Integer
        Dim xxxx, yyyy As Integer
        Dim xx1, yy1, xx2, yy2 As Integer
        Dim xxxxx, yyyyy, yyyyy1, yyyyy2 As Integer
        ' The length of AB, rounded to an Integer. The curve's inner points lie 1/7, 2/7 and 3/7
        ' of it from each end: 20, 40 and 60 for a length of 140.
        Dim rr2 As Integer = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        Dim rr3 As Integer = rr2 / 7
        Dim rr4 As Integer = rr2 * 2 / 7
        Dim rr5 As Integer = rr2 * 3 / 7
        Dim kakudo1, kakudo2 As Single
        ' These offset angles shrink as AB grows; at length 140, kakudo1 is about 29.7° and
        ' kakudo2 about 38.2°. The wider kakudo2 places the label outside the curve.
        kakudo1 = Math.Abs(Math.Atan2(80, rr2) * 180 / Math.PI)
        kakudo2 = Math.Abs(Math.Atan2(110, rr2) * 180 / Math.PI)

        ' syurui 1 turns the points from A by +kakudo and those from B by -kakudo about the
        ' reversed direction, which puts both sets on the same side; any other value mirrors them.
        ' Nearer points turn further (1.3, 1.2 and 1.0 times), so the curve leaves each end
        ' steeply and flattens toward the middle.
        If syurui = 1 Then
            x = ax + rr3 * Math.Cos((txt + kakudo1 * 1.3) / 180 * Math.PI)
            y = ay + rr3 * Math.Sin((txt + kakudo1 * 1.3) / 180 * Math.PI)
            xx = ax + rr4 * Math.Cos((txt + kakudo1 * 1.2) / 180 * Math.PI)
            yy = ay + rr4 * Math.Sin((txt + kakudo1 * 1.2) / 180 * Math.PI)
            ' The third point from A is stored in xxx and xxxx as its x and y, and the matching
            ' point from B in yyy and yyyy, which is how the Point list below reads them.
            xxx = ax + rr5 * Math.Cos((txt + kakudo1 * 1) / 180 * Math.PI)
            xxxx = ay + rr5 * Math.Sin((txt + kakudo1 * 1) / 180 * Math.PI)


            yyy = bx + rr5 * Math.Cos((180 + txt - kakudo1 * 1) / 180 * Math.PI)
            yyyy = by + rr5 * Math.Sin((180 + txt - kakudo1 * 1) / 180 * Math.PI)

            xx1 = bx + rr4 * Math.Cos((180 + txt - kakudo1 * 1.2) / 180 * Math.PI)
            yy1 = by + rr4 * Math.Sin((180 + txt - kakudo1 * 1.2) / 180 * Math.PI)
            xx2 = bx + rr3 * Math.Cos((180 + txt - kakudo1 * 1.3) / 180 * Math.PI)
            yy2 = by + rr3 * Math.Sin((180 + txt - kakudo1 * 1.3) / 180 * Math.PI)

            ' Label anchors lie 3/7 of the length from each end, at the wider kakudo2 angle.
            xxxxx = ax + rr5 * Math.Cos((txt + kakudo2 * 1) / 180 * Math.PI)
            yyyyy = ay + rr5 * Math.Sin((txt + kakudo2 * 1) / 180 * Math.PI)
            yyyyy1 = bx + rr5 * Math.Cos((180 + txt - kakudo2 * 1) / 180 * Math.PI)
            yyyyy2 = by + rr5 * Math.Sin((180 + txt - kakudo2 * 1) / 180 * Math.PI)

        Else
            x = ax + rr3 * Math.Cos((txt - kakudo1 * 1.3) / 180 * Math.PI)
            y = ay + rr3 * Math.Sin((txt - kakudo1 * 1.3) / 180 * Math.PI)
            xx = ax + rr4 * Math.Cos((txt - kakudo1 * 1.2) / 180 * Math.PI)
            yy = ay + rr4 * Math.Sin((txt - kakudo1 * 1.2) / 180 * Math.PI)
            xxx = ax + rr5 * Math.Cos((txt - kakudo1 * 1) / 180 * Math.PI)
            xxxx = ay + rr5 * Math.Sin((txt - kakudo1 * 1) / 180 * Math.PI)

            yyy = bx + rr5 * Math.Cos((180 + txt + kakudo1 * 1) / 180 * Math.PI)
            yyyy = by + rr5 * Math.Sin((180 + txt + kakudo1 * 1) / 180 * Math.PI)

            xx1 = bx + rr4 * Math.Cos((180 + txt + kakudo1 * 1.2) / 180 * Math.PI)
            yy1 = by + rr4 * Math.Sin((180 + txt + kakudo1 * 1.2) / 180 * Math.PI)
            xx2 = bx + rr3 * Math.Cos((180 + txt + kakudo1 * 1.3) / 180 * Math.PI)
            yy2 = by + rr3 * Math.Sin((180 + txt + kakudo1 * 1.3) / 180 * Math.PI)

            xxxxx = ax + rr5 * Math.Cos((txt - kakudo2 * 1) / 180 * Math.PI)
            yyyyy = ay + rr5 * Math.Sin((txt - kakudo2 * 1) / 180 * Math.PI)
            yyyyy1 = bx + rr5 * Math.Cos((180 + txt + kakudo2 * 1) / 180 * Math.PI)
            yyyyy2 = by + rr5 * Math.Sin((180 + txt + kakudo2 * 1) / 180 * Math.PI)

        End If
        Dim tx, ty, ty2, ty3 As Integer
        ' The label sits at the midpoint of the two anchors. Example: A = (0,0), B = (140,0) and
        ' syurui 1 give anchors (47,37) and (93,37), so the label point is (70,37), while the
        ' curve's third points are (52,30) and (88,30).
        tx = (xxxxx + yyyyy1) / 2
        ty = (yyyyy + yyyyy2) / 2
        Dim point6 As String = ""
        ' With bai zero or less, the caller's text sh is shown; otherwise the length divided by
        ' bai is rounded and shown. In both cases sen True appends "cm".
        If bai <= 0 Then
            Dim strshu As String = sh
            If sen = True Then
                point6 = "cm"
            End If

            strshu += point6
            ' Half the text width, at 15 pixels per character, centres the label on tx; "7cm"
            ' gives 22.
            ty2 = strshu.Length / 2 * 15
            ' Text that sorts from "a" up to before "{" (the character after "z") is drawn in
            ' fntcc, 8 pixels higher than fnt1 text.
            If strshu >= "a" And strshu < "{" Then
                g.DrawString(strshu, fntcc, Brushes.Black, tx - ty2, ty - 20)
            Else
                g.DrawString(strshu, fnt1, Brushes.Black, tx - ty2, ty - 12)
            End If

        Else
            ' Example: length 140 with bai 20 shows "7", or "7cm" when sen is True.
            Dim strshu As String = Math.Round(rr2 / bai).ToString
            If sen = True Then
                point6 = "cm"
            End If
            strshu += point6
            ty2 = strshu.Length / 2 * 15
            If strshu >= "a" And strshu < "{" Then
                g.DrawString(strshu, fntcc, Brushes.Black, tx - ty2, ty - 20)
            Else
                g.DrawString(strshu, fnt1, Brushes.Black, tx - ty2, ty - 12)
            End If

        End If

        Dim pp1 As Point = New Point(ax, ay)
        Dim pp2 As Point = New Point(x, y)
        Dim pp21 As Point = New Point(xx, yy)
        Dim pp3 As Point = New Point(xxx, xxxx)
        Dim pp31 As Point = New Point(yyy, yyyy)

        Dim pp4 As Point = New Point(xx1, yy1)
        Dim pp7 As Point = New Point(xx2, yy2)
        Dim pp6 As Point = New Point(bx, by)


        ' The order is A, the three points out from A, the three back from B in reverse distance
        ' order, then B, so the curve runs end to end through them.
        Dim plist As Point() = {pp1, pp2, pp21, pp3, pp31, pp4, pp7, pp6}
        ' Tension 0.2 keeps the cardinal spline only slightly curved between these points.
        g.DrawCurve(pen1b, plist, 0.2F)

    End Sub

End Class
