' Lays out a marked-up line of text by drawing it character by character from a starting point,
' advancing a pixel cursor and wrapping to new lines as it goes. Plain characters are drawn in
' turn, while marker characters switch to special layouts: "~" and "^" for small raised digits,
' "Æ" for a stacked plus and minus, paired "&", "@", "¢" and "£" for enclosed runs, and
' "#numerator/denominator#" for a stacked fraction. Two counters run side by side, a pixel offset
' and a count in half-width units, and either one can trigger a wrap. Each marker run is consumed
' within one loop pass, and spaces are appended to st so the fixed number of passes still finds
' characters.
Partial Public Class Form11
    Inherits Form

    ''' <summary>
    ''' su sets the line length: a line ends once gs reaches su*2 half-width units or xo passes 27
    ''' pixels per su. yy is first shifted down 12, and each wrap moves it down another eyoko (40)
    ''' pixels.
    ''' </summary>
    Sub gyou2pg(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim xo, gs, r, i As Integer
        Dim s As String
        Dim sou, eyoko As Integer
        Dim gyo As String

        eyoko = 40

        yy = 12 + yy

        xo = 0
        gs = 0  '2バイトコードの数
        Dim kosu, owari, zure, mm, nn, anank, anank2, kouk2to, kouk2to2, kouk2to0 As Integer
        Dim sbi, sbi2 As String
        Dim me2to As Integer
        ' The pass count is fixed at the starting length, but marker runs use up several
        ' characters in one pass, so the padding spaces appended below keep Remove supplied and
        ' are drawn as blanks in the leftover passes.
        Dim stLen = st.Length
        For i = 1 To stLen
            ' Lowercase letters use fntcc, drawn 6 pixels higher, and advance 15 pixels, or 22 for
            ' m and w.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                pg.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + xo, yy - 6)

                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    xo = xo + 22
                Else
                    xo = xo + 15
                End If
                gs = gs + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                pg.DrawString("3", fntt, Brushes.Black, xx + xo + 3, yy)
                xo = xo + 12
                gs = gs + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then
                ' Drops the opening "&" and takes the run up to the closing one, which stays at
                ' the front for the Remove at the end of the pass. Example: "&12&" gives sbi "12",
                ' advances 2*16+24 = 56 pixels and draws the bar across the last 32 of them at the
                ' top edge of the digits.
                st = st.Remove(0, 1) & "   "
                kosu = st.IndexOf("&")
                sbi = Microsoft.VisualBasic.Left(st, kosu)
                sbi2 = ""
                For me2to = 1 To sbi.Length + 2
                    sbi2 += " "
                Next
                st = st.Remove(0, kosu) & sbi2
                pg.DrawString("√", fnt, Brushes.Black, xx + xo + 3, yy)
                pg.DrawString(sbi, fnt, Brushes.Black, xx + xo + 3 + 19, yy)
                xo = xo + sbi.Length * 16 + 24
                gs = gs + sbi.Length + 1
                pg.DrawLine(pen1b, xx + xo - sbi.Length * 16, yy + 1, xx + xo, yy + 1)

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                ' An "@" run is drawn as it is, at 16 pixels per character, with no decoration.
                st = st.Remove(0, 1) & "   "
                kosu = st.IndexOf("@")
                sbi = Microsoft.VisualBasic.Left(st, kosu)
                sbi2 = ""
                For me2to = 1 To sbi.Length + 2
                    sbi2 += " "
                Next
                st = st.Remove(0, kosu) & sbi2
                pg.DrawString(sbi, fnt, Brushes.Black, xx + xo + 3, yy)
                xo = xo + sbi.Length * 16
                gs = gs + sbi.Length

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                kosu = st.IndexOf("¢")
                sbi = Microsoft.VisualBasic.Left(st, kosu)
                sbi2 = ""
                For me2to = 1 To sbi.Length + 2
                    sbi2 += " "
                Next
                st = st.Remove(0, kosu) & sbi2
                pg.DrawString(sbi, fnt, Brushes.Black, xx + xo + 3, yy)
                xo = xo + sbi.Length * 16
                gs = gs + sbi.Length
                ' The arc is the upper half of a flat ellipse (start 185°, sweep 170°) that ends
                ' at the new cursor. Example: "¢AB¢" advances 32 pixels, and the arc covers the
                ' last 24 of them; runs of any other length get a 40-pixel arc.
                If sbi.Length = 2 Then
                    pg.DrawArc(pen1b, xx + xo - sbi.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    pg.DrawArc(pen1b, xx + xo - sbi.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If


            ElseIf Microsoft.VisualBasic.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) & "   "
                kosu = st.IndexOf("£")
                sbi = Microsoft.VisualBasic.Left(st, kosu)
                sbi2 = ""
                For me2to = 1 To sbi.Length + 2
                    sbi2 += " "
                Next
                st = st.Remove(0, kosu) & sbi2
                pg.DrawString(sbi, fnti, Brushes.Black, xx + xo + 3, yy)
                ' The advance is 14 pixels per character when LenB equals the character count;
                ' otherwise the 32 and 14 pixel widths are mixed.
                If sbi.Length = LenB(sbi) Then
                    xo = xo + sbi.Length * 14
                    gs = gs + sbi.Length
                Else
                    ' Example: 3 characters with LenB 5 give 2*32 + 1*14 = 78 pixels; the / in the
                    ' gs line gives a fraction, which is rounded when it is stored back into the
                    ' Integer.
                    xo = xo + (LenB(sbi) - sbi.Length) * 32 + (sbi.Length - (LenB(sbi) - sbi.Length)) * 14
                    gs = gs + (LenB(sbi) - sbi.Length) + (sbi.Length - (LenB(sbi) - sbi.Length)) / 2
                End If
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then   '±プラスマイナス
                ' The two signs are drawn 10 pixels apart vertically so they stack into one
                ' symbol.
                pg.DrawString("+", fnt, Brushes.Black, xx + xo + 3, yy - 2)
                pg.DrawString("-", fnt, Brushes.Black, xx + xo + 3, yy + 8)
                xo = xo + 17
                gs = gs + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                pg.DrawString("2", fntt, Brushes.Black, xx + xo + 3, yy)
                xo = xo + 12
                gs = gs + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then
                ' Parses "#numerator/denominator#": gyo takes the text before "/" and s the text
                ' up to the closing "#", and each Remove is paired with padding for the later
                ' passes.
                st = st.Remove(0, 1) & " "
                mm = st.IndexOf("/")
                gyo = Microsoft.VisualBasic.Left(st, mm)
                st = st.Remove(0, mm + 1) & "   " & "　" & "  "
                nn = st.IndexOf("#")
                s = Microsoft.VisualBasic.Left(st, nn)
                st = st.Remove(0, nn) & "    " & "　" & " " & Space(gyo.Length + s.Length)
                ' A numerator of "0" prints a lone 0 and a denominator of "1" prints only the
                ' numerator, so neither case draws a bar.
                If gyo = "0" Then
                    pg.DrawString("0", fnt, Brushes.Black, xx + xo, yy)
                    xo = xo + 15
                    gs = gs + 1
                ElseIf s = "1" Then
                    pg.DrawString(gyo, fnt, Brushes.Black, xx + xo, yy)
                    xo = xo + gyo.Length * 15
                    gs = gs + gyo.ToString.Length
                ElseIf gyo.ToString.Length < s.ToString.Length Then
                    ' A shorter numerator is centred by 7 pixels per missing character. Example:
                    ' gyo "1" over s "12" shifts it 7, draws the bar from +5 to +38 (kouk2to2 =
                    ' 31) and advances 43.
                    anank2 = (s.ToString.Length - gyo.ToString.Length) * 7
                    ' A lone x numerator uses fntcc and sits 5 pixels higher, like lowercase
                    ' letters elsewhere.
                    If gyo = "x" Then
                        pg.DrawString(gyo.ToString, fntcc, Brushes.Black, xx + xo + 5 + anank2, yy - 12 - 5)
                    Else
                        pg.DrawString(gyo.ToString, fnt, Brushes.Black, xx + xo + 5 + anank2, yy - 12)
                    End If
                    ' The denominator sits 11 pixels below yy and the bar 13 below it, with the
                    ' numerator 12 above.
                    pg.DrawString(s.ToString, fnt, Brushes.Black, xx + xo + 5, 23 + yy - 12)
                    kouk2to2 = s.ToString.Length * 13 + 5
                    pg.DrawLine(pen1b, xx + xo + 5, 25 + yy - 12, xx + xo + kouk2to2 + 7, 25 + yy - 12)
                    xo = xo + kouk2to2 + 7 + 5
                    gs = gs + s.ToString.Length + 1
                Else
                    ' A numerator at least as long as the denominator is drawn one character at a
                    ' time, starting from kouk2to0.
                    anank = (gyo.ToString.Length - s.ToString.Length) * 7
                    kouk2to0 = xx + xo + 5
                    kouk2to = 0
                    kouk2to2 = 0
                    sou = 0
                    zure = 0
                    owari = 0
                    For me2to = 0 To gyo.Length - 1
                        ' "√" starts a radical. Its bar begins 20 pixels past it and later glyphs
                        ' start 17 past it, while sou adds 6 to the fraction bar and advance and
                        ' zure moves the denominator 2 pixels right.
                        If gyo.Substring(me2to, 1) = "√" Then
                            pg.DrawString("√", fnt, Brushes.Black, kouk2to0, yy - 12)
                            kouk2to2 = 5 + 15 + kouk2to0
                            kouk2to0 = kouk2to0 + 15 + 2
                            sou = 6
                            zure = 2
                        ElseIf gyo.Substring(me2to, 1) = "Æ" Then
                            pg.DrawString("+", fnt, Brushes.Black, kouk2to0, yy - 14)
                            pg.DrawString("-", fnt, Brushes.Black, kouk2to0, yy - 4)
                            kouk2to0 = kouk2to0 + 14
                        Else
                            pg.DrawString(gyo.Substring(me2to, 1), fnt, Brushes.Black, kouk2to0, yy - 12)
                            kouk2to0 = kouk2to0 + 14
                        End If
                        ' After a √, each + or - sets owari to 5 past its left edge, so the last
                        ' such sign is where the radical bar ends.
                        If sou = 6 Then
                            If gyo.Substring(me2to, 1) = "+" Or gyo.Substring(me2to, 1) = "-" Then
                                owari = kouk2to0 + 5 - 14
                            End If
                        End If

                    Next
                    ' Example "√2+1": with √ at x, the bar starts at x+20, "2" is at x+17 and "+"
                    ' at x+31, so owari = x+36 and the bar covers only the 2. With no sign, the
                    ' bar runs to 5 pixels past the last glyph.
                    If sou = 6 Then
                        kouk2to = kouk2to0 + 5
                        If kouk2to > owari And owari > 0 Then
                            pg.DrawLine(pen1b, kouk2to2, yy - 11, owari, yy - 11)
                        Else
                            pg.DrawLine(pen1b, kouk2to2, yy - 11, kouk2to, yy - 11)

                        End If

                    End If

                    pg.DrawString(s.ToString, fnt, Brushes.Black, xx + xo + 5 + anank + zure, 23 + yy - 12)
                    ' The bar width and the advance use 13 pixels per numerator character plus
                    ' fixed margins, with sou adding 6 after a radical.
                    kouk2to2 = gyo.ToString.Length * 13 + 5
                    pg.DrawLine(pen1b, xx + xo + 5, 25 + yy - 12, xx + xo + kouk2to2 + 7 + sou, 25 + yy - 12)
                    xo = xo + kouk2to2 + 7 + 5 + sou
                    gs = gs + gyo.ToString.Length + 1
                End If

            Else
                ' A character whose Length equals LenB advances 14 pixels and counts one unit; any
                ' other character counts two units and advances 28 pixels, except "°", which
                ' advances 12.
                pg.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + xo, yy)
                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                    xo = xo + 14
                    gs = gs + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        xo = xo + 12
                    Else
                        xo = xo + 28
                    End If
                    gs = gs + 2
                End If
            End If

            ' Mid(st, 2, 1) is the character after the current token, because the token's last
            ' character is still at the front of st. Closing punctuation is drawn at the end of
            ' this line and removed, with a space appended, so it does not start the next line.
            If gs >= su * 2 Or xo > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    pg.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + xo, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                r = xo
                gs = 0
                yy = yy + eyoko
                xo = 0
            End If
            ' Drops the character just handled, or the closing marker of a run.
            st = st.Remove(0, 1)
        Next i
    End Sub


End Class
