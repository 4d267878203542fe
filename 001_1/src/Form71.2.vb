Partial Public Class Form71
    Inherits System.Windows.Forms.Form

#Region "手書き用"
#End Region

    Sub gyouc(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim a, i, iy, k As Integer  'aは文字の数，iは文字を順に読み出して行く，kは改行が入る場合の次行の開始座標
        ' mm1 is the vertical step between wrapped lines.
        Dim mm1 As Integer = 40
        yy = 12 + yy
        'Y方向の座標に改行分の14ぐらいをプラス
        iy = 0
        a = 0

        Dim ss As Integer
        Dim aa, bb, cc, zz, s0, su0, su1, su2, su3, xx0, yy0, xxx, xxx2 As Integer
        Dim s1, s2 As String
        Dim stt As String
        Dim s, tt As String
        ' ss is fixed from the original length, so the loop makes exactly that many passes even
        ' though marker branches consume several characters in one pass; this is why those
        ' branches append padding.
        ss = Len(st)
        For i = 1 To ss     '一文字ずつ読み出して出力する
            'もし、英語の場合、aとz文字の間なら
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                ' Lowercase letters are drawn with fntcc 6 px higher. m and w take 22 px and the
                ' others take 15.
                gc.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + a, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    a = a + 22
                Else
                    a = a + 15
                End If
                ' Each letter is one iy unit. With su = 10, nineteen 15-px letters put a at 285,
                ' past 270, before iy reaches 20.
                iy = iy + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' Draws a lone digit 3 with fntt and advances 12 px. ^ below does the same with 2.
                gc.DrawString("3", fntt, Brushes.Black, xx + a + 3, yy)
                a = a + 12
                iy = iy + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Dropping the opening & and appending three spaces leaves the radicand at the
                ' front. The later Remove(0, aa) leaves the closing & first, and the Remove at the
                ' end of the pass drops it.
                st = st.Remove(0, 1) + "   "
                aa = st.IndexOf("&")
                s = Strings.Left(st, aa)
                tt = ""
                ' tt is s.Length+2 spaces. Together with the three spaces above, a span of n
                ' characters that consumes n+2 characters appends n+5, so st stays at least as
                ' long as the passes left.
                For ii = 1 To s.Length + 2
                    tt = tt & " "
                Next
                st = st.Remove(0, aa) + tt
                ' Draws the root sign first, then the radicand 19 px to its right.
                gc.DrawString("√", fnt, Brushes.Black, xx + a + 3, yy)
                gc.DrawString(s, fnt, Brushes.Black, xx + a + 3 + 19, yy)
                ' Example with s = "12": a grows by 2*16+24 = 56, and the overline drawn next
                ' spans the last 32 px at yy+1, above the radicand.
                a = a + s.Length * 16 + 24
                iy = iy + s.Length + 1
                gc.DrawLine(pen1b, xx + a - s.Length * 16, yy + 1, xx + a, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                ' Uses the same consume-and-pad pattern as the & branch.
                st = st.Remove(0, 1) + "   "
                aa = st.IndexOf("@")
                s = Strings.Left(st, aa)
                tt = ""
                For ii = 1 To s.Length + 2
                    tt = tt & " "
                Next
                st = st.Remove(0, aa) + tt
                ' Draws the @ span as-is in fnt, at 16 px and one iy unit per character.
                gc.DrawString(s, fnt, Brushes.Black, xx + a + 3, yy)
                a = a + s.Length * 16
                iy = iy + s.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                aa = st.IndexOf("¢")
                s = Strings.Left(st, aa)
                tt = ""
                For ii = 1 To s.Length + 2
                    tt = tt & " "
                Next
                st = st.Remove(0, aa) + tt
                gc.DrawString(s, fnt, Brushes.Black, xx + a + 3, yy)
                a = a + s.Length * 16
                iy = iy + s.Length
                ' The arc is the upper part of a 10-px-high ellipse (start 185°, sweep 170°) drawn
                ' over the span. Two-character spans get a 24-px arc ending exactly at the span's
                ' right end.
                If s.Length = 2 Then
                    gc.DrawArc(pen1b, xx + a - s.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    ' Longer or shorter spans get a 40-px arc starting len*8+17 px left of the
                    ' end. For three characters it starts 41 px back.
                    gc.DrawArc(pen1b, xx + a - s.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) + "   "
                aa = st.IndexOf("£")
                s = Strings.Left(st, aa)
                tt = ""
                For ii = 1 To s.Length + 2
                    tt = tt & " "
                Next
                st = st.Remove(0, aa) + tt
                gc.DrawString(s, fnti, Brushes.Black, xx + a + 3, yy)   '日本語
                ' When LenB(s) equals s.Length, each character gets 14 px and one iy unit.
                If s.Length = LenB(s) Then
                    a = a + s.Length * 14
                    iy = iy + s.Length
                Else
                    ' Otherwise LenB(s) - s.Length is taken as the count of wide characters at 32
                    ' px each, and the rest get 14 px. Example with Length 3 and LenB 5: two wide
                    ' and one narrow give a += 64 + 14 = 78.
                    a = a + ((LenB(s) - s.Length) * 32) + ((s.Length - (LenB(s) - s.Length)) * 14)
                    ' iy adds the wide count plus half the narrow count. "/" yields a Double, so
                    ' from iy = 0 the sum 2.5 is rounded on assignment to Integer, giving 2 under
                    ' banker's rounding.
                    iy = iy + (LenB(s) - s.Length) + (s.Length - (LenB(s) - s.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Plus-minus draws "+" 2 px up and "-" 8 px down in the same column, then advances
                ' 17 px.
                gc.DrawString("+", fnt, Brushes.Black, xx + a + 3, yy - 2)
                gc.DrawString("-", fnt, Brushes.Black, xx + a + 3, yy + 8)
                a = a + 17
                iy = iy + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                gc.DrawString("2", fntt, Brushes.Black, xx + a + 3, yy)
                a = a + 12
                iy = iy + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' Fraction markup drops the leading # and adds one space. The numerator ends at
                ' the first "/".
                st = st.Remove(0, 1) + " "
                aa = st.IndexOf("/")
                '分子の部分を取り出す　st=分子分母を含む部分
                s1 = Strings.Left(st, aa)   '分子
                ' Removes the numerator and slash and adds six pad characters, one of them a
                ' full-width space.
                st = st.Remove(0, aa + 1) + "   " + "　" + "  " '------------↓
                aa = st.IndexOf("#")
                s2 = Strings.Left(st, aa)   '分母　　　　　　　　　　　　　　　　　↓分子をカットして
                ' Leaves the closing # at the front for the end-of-pass Remove. The padding of 6
                ' plus both part lengths exceeds the len1+len2+3 characters the fraction consumes.
                st = st.Remove(0, aa) + "    " + "　" + " " + Space(s1.Length + s2.Length) '分母の部分になる
                ' A zero numerator is drawn as a plain 0. A denominator of 1 is drawn as the bare
                ' numerator, with no bar.
                If s1 = "0" Then
                    gc.DrawString("0", fnt, Brushes.Black, xx + a, yy)
                    a = a + 15
                    iy = iy + 1
                ElseIf s2 = "1" Then
                    gc.DrawString(s1, fnt, Brushes.Black, xx + a, yy)
                    a = a + s1.Length * 15
                    iy = iy + s1.ToString.Length
                Else
                    If s1.ToString.Length < s2.ToString.Length Then
                        ' A shorter numerator is centred over the denominator at 7 px per
                        ' character of difference.
                        xx0 = (s2.ToString.Length - s1.ToString.Length) * 7
                        If s1 = "x" Then
                            ' A lone "x" numerator is lifted a further 5 px.
                            gc.DrawString(s1.ToString, fnt, Brushes.Black, xx + a + 5 + xx0, yy - 12 - 5)
                        Else
                            gc.DrawString(s1.ToString, fnt, Brushes.Black, xx + a + 5 + xx0, yy - 12)
                        End If
                        ' The denominator sits 23 px below the numerator row, at yy+11, and the
                        ' bar at yy+13 falls between them.
                        gc.DrawString(s2.ToString, fnt, Brushes.Black, xx + a + 5, 23 + yy - 12)
                        ' Example with s1 = "1" and s2 = "12": xx0 = 7 and zz = 31, so the bar
                        ' runs from xx+a+5 to xx+a+38 and a grows by 43.
                        zz = s2.ToString.Length * 13 + 5
                        gc.DrawLine(pen1b, xx + a + 5, 25 + yy - 12, xx + a + zz + 7, 25 + yy - 12)
                        a = a + zz + 7 + 5
                        iy = iy + s2.ToString.Length + 1
                    Else
                        ' When the numerator is at least as long, it is drawn glyph by glyph at 14
                        ' px from xxx so that a root sign inside it can be handled. In this case
                        ' the denominator is the part shifted by xx0.
                        xx0 = (s1.ToString.Length - s2.ToString.Length) * 7
                        xxx = xx + a + 5
                        su0 = 0
                        su1 = 0
                        su2 = 0
                        su3 = 0
                        xxx2 = 0
                        For jj = 0 To s1.Length - 1
                            If s1.Substring(jj, 1) = "√" Then
                                gc.DrawString("√", fnt, Brushes.Black, xxx, yy - 12)
                                ' su1 marks where the overline starts, 5 px past the 15-px root
                                ' sign. su0 widens the bar by 6 and su3 nudges the denominator 2
                                ' px right.
                                su1 = xxx + 15 + 5
                                xxx = xxx + 15 + 2
                                su0 = 6
                                su3 = 2
                            Else
                                ' Æ inside a numerator becomes a stacked plus and minus, as in the
                                ' top-level branch.
                                If s1.Substring(jj, 1) = "Æ" Then
                                    gc.DrawString("+", fnt, Brushes.Black, xxx, yy - 14)
                                    gc.DrawString("-", fnt, Brushes.Black, xxx, yy - 4)
                                    xxx = xxx + 14
                                Else
                                    gc.DrawString(s1.Substring(jj, 1), fnt, Brushes.Black, xxx, yy - 12)
                                    xxx = xxx + 14
                                End If
                                If su0 = 6 Then
                                    If s1.Substring(jj, 1) = "+" Or s1.Substring(jj, 1) = "-" Then '2乗ある謙後判定
                                        ' After a root, each "+" or "-" moves xxx2 to 5 px inside
                                        ' that sign's left edge, so the last such sign ends the
                                        ' overline.
                                        xxx2 = xxx + 5 - 14
                                    End If
                                End If
                            End If
                        Next
                        ' The overline at yy-11 runs from su1 to xxx2, or to 5 px past the
                        ' numerator when no sign followed the root. Example with s1 = "√2", s2 =
                        ' "2" and X = xx+a+5: su1 = X+20, su2 = X+36, the denominator is at X+9,
                        ' the bar runs from X to X+39, and a grows by 49.
                        If su0 = 6 Then
                            su2 = xxx + 5
                            If su2 > xxx2 And xxx2 > 0 Then
                                gc.DrawLine(pen1b, su1, yy - 11, xxx2, yy - 11)
                            Else
                                gc.DrawLine(pen1b, su1, yy - 11, su2, yy - 11)
                            End If
                        End If
                        ' A lone "x" denominator uses fntcc and sits 5 px higher, matching
                        ' lowercase letters outside fractions.
                        If s2 = "x" Then
                            gc.DrawString(s2.ToString, fntcc, Brushes.Black, xx + a + 5 + xx0 + su3, 23 + yy - 12 - 5)
                        Else
                            gc.DrawString(s2.ToString, fnt, Brushes.Black, xx + a + 5 + xx0 + su3, 23 + yy - 12)
                        End If


                        ' The bar length follows the numerator: 13 px per character plus 5, 7 and
                        ' su0.
                        zz = s1.ToString.Length * 13 + 5
                        gc.DrawLine(pen1b, xx + a + 5, 25 + yy - 12, xx + a + zz + 7 + su0, 25 + yy - 12)
                        a = a + zz + 7 + 5 + su0
                        iy = iy + s1.ToString.Length + 1
                    End If
                End If
            Else
                ' Any other character is drawn in fnt at the baseline.
                gc.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + a, yy)
                ' Width is chosen by comparing with LenB. Equal gives 14 px and one unit, "°"
                ' gives 12 px but two units, and anything else gives 28 px and two units. With su
                ' = 10, ten wide characters reach iy 20 and a = 280, so both limits trip together.
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then '半角
                    a = a + 14
                    iy = iy + 1
                ElseIf Strings.Left(st, 1) = "°" Then
                    a = a + 12
                    iy = iy + 2
                Else
                    a = a + 28    '全角/65280
                    iy = iy + 2
                End If
            End If
            ' The wrap check runs after every glyph or marked-up span.
            If iy >= (su * 2) Or a > (27 * su) Then
                ' st still starts with the character just drawn, so Mid(st, 2, 1) is the next one.
                ' A following punctuation mark is drawn at the end of this line so that it does
                ' not open the next one.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    gc.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + a, yy) '一文字前出力してしまう
                    ' Appending a space and then removing the first character leaves the
                    ' punctuation first for the end-of-pass Remove. Both go in one pass, and the
                    ' length is kept.
                    st = st + " "
                    st = st.Remove(0, 1) '先頭の記号1文字を消す
                End If
                xx0 = a
                ' The next line restarts at x = xx, 40 px lower.
                iy = 0      '改行開始点で値iyを０にする
                yy = yy + mm1
                a = 0
            End If
            ' Drops the character just handled, or the closing marker left by a span branch.
            st = st.Remove(0, 1) 'Left文字の右を取り出す
        Next

    End Sub
    ''' <summary>
    ''' Applies the same layout rules and arithmetic as gyouc but paints on g44. The two bodies
    ''' match line for line, so a change to spacing or markup must be made in both to keep their
    ''' output identical.
    ''' </summary>
    Sub gyou44(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim a, i, iy, k As Integer  'aは文字の数，iは文字を順に読み出して行く，kは改行が入る場合の次行の開始座標
        Dim mm1 As Integer = 40
        yy = 12 + yy
        'Y方向の座標に改行分の14ぐらいをプラス
        iy = 0
        a = 0

        Dim ss As Integer
        Dim aa, bb, cc, zz, s0, su0, su1, su2, su3, xx0, yy0, xxx, xxx2 As Integer
        Dim s1, s2 As String
        Dim stt As String
        Dim s, tt As String
        ' The pass count is fixed here, as in gyouc, so the padding below is what keeps each
        ' Remove(0, 1) on a non-empty string.
        ss = Len(st)
        For i = 1 To ss     '一文字ずつ読み出して出力する
            'もし、英語の場合、aとz文字の間なら
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g44.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + a, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    a = a + 22
                Else
                    a = a + 15
                End If
                iy = iy + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g44.DrawString("3", fntt, Brushes.Black, xx + a + 3, yy)
                a = a + 12
                iy = iy + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Example with "&3&": the span consumes 3 characters, and 3 + 3 = 6 spaces are
                ' appended.
                st = st.Remove(0, 1) + "   "
                aa = st.IndexOf("&")
                s = Strings.Left(st, aa)
                tt = ""
                For ii = 1 To s.Length + 2
                    tt = tt & " "
                Next
                st = st.Remove(0, aa) + tt
                g44.DrawString("√", fnt, Brushes.Black, xx + a + 3, yy)
                g44.DrawString(s, fnt, Brushes.Black, xx + a + 3 + 19, yy)
                a = a + s.Length * 16 + 24
                iy = iy + s.Length + 1
                g44.DrawLine(pen1b, xx + a - s.Length * 16, yy + 1, xx + a, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                aa = st.IndexOf("@")
                s = Strings.Left(st, aa)
                tt = ""
                For ii = 1 To s.Length + 2
                    tt = tt & " "
                Next
                st = st.Remove(0, aa) + tt
                g44.DrawString(s, fnt, Brushes.Black, xx + a + 3, yy)
                a = a + s.Length * 16
                iy = iy + s.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                aa = st.IndexOf("¢")
                s = Strings.Left(st, aa)
                tt = ""
                For ii = 1 To s.Length + 2
                    tt = tt & " "
                Next
                st = st.Remove(0, aa) + tt
                g44.DrawString(s, fnt, Brushes.Black, xx + a + 3, yy)
                a = a + s.Length * 16
                iy = iy + s.Length
                If s.Length = 2 Then
                    g44.DrawArc(pen1b, xx + a - s.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    g44.DrawArc(pen1b, xx + a - s.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) + "   "
                aa = st.IndexOf("£")
                s = Strings.Left(st, aa)
                tt = ""
                For ii = 1 To s.Length + 2
                    tt = tt & " "
                Next
                st = st.Remove(0, aa) + tt
                g44.DrawString(s, fnti, Brushes.Black, xx + a + 3, yy)   '日本語
                ' All-narrow spans take 14 px per character, so "ab" takes 28 px and two units.
                If s.Length = LenB(s) Then
                    a = a + s.Length * 14
                    iy = iy + s.Length
                Else
                    a = a + ((LenB(s) - s.Length) * 32) + ((s.Length - (LenB(s) - s.Length)) * 14)
                    iy = iy + (LenB(s) - s.Length) + (s.Length - (LenB(s) - s.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g44.DrawString("+", fnt, Brushes.Black, xx + a + 3, yy - 2)
                g44.DrawString("-", fnt, Brushes.Black, xx + a + 3, yy + 8)
                a = a + 17
                iy = iy + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g44.DrawString("2", fntt, Brushes.Black, xx + a + 3, yy)
                a = a + 12
                iy = iy + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + " "
                aa = st.IndexOf("/")
                '分子の部分を取り出す　st=分子分母を含む部分
                s1 = Strings.Left(st, aa)   '分子
                st = st.Remove(0, aa + 1) + "   " + "　" + "  " '------------↓
                aa = st.IndexOf("#")
                s2 = Strings.Left(st, aa)   '分母　　　　　　　　　　　　　　　　　↓分子をカットして
                ' Example with "#1/2#": five characters are consumed, and 1 + 6 + 6 + 2 = 15 are
                ' appended.
                st = st.Remove(0, aa) + "    " + "　" + " " + Space(s1.Length + s2.Length) '分母の部分になる
                If s1 = "0" Then
                    g44.DrawString("0", fnt, Brushes.Black, xx + a, yy)
                    a = a + 15
                    iy = iy + 1
                ElseIf s2 = "1" Then
                    g44.DrawString(s1, fnt, Brushes.Black, xx + a, yy)
                    a = a + s1.Length * 15
                    iy = iy + s1.ToString.Length
                Else
                    If s1.ToString.Length < s2.ToString.Length Then
                        xx0 = (s2.ToString.Length - s1.ToString.Length) * 7
                        If s1 = "x" Then
                            g44.DrawString(s1.ToString, fnt, Brushes.Black, xx + a + 5 + xx0, yy - 12 - 5)
                        Else
                            g44.DrawString(s1.ToString, fnt, Brushes.Black, xx + a + 5 + xx0, yy - 12)
                        End If
                        g44.DrawString(s2.ToString, fnt, Brushes.Black, xx + a + 5, 23 + yy - 12)
                        zz = s2.ToString.Length * 13 + 5
                        g44.DrawLine(pen1b, xx + a + 5, 25 + yy - 12, xx + a + zz + 7, 25 + yy - 12)
                        a = a + zz + 7 + 5
                        iy = iy + s2.ToString.Length + 1
                    Else
                        xx0 = (s1.ToString.Length - s2.ToString.Length) * 7
                        xxx = xx + a + 5
                        su0 = 0
                        su1 = 0
                        su2 = 0
                        su3 = 0
                        xxx2 = 0
                        For jj = 0 To s1.Length - 1
                            If s1.Substring(jj, 1) = "√" Then
                                g44.DrawString("√", fnt, Brushes.Black, xxx, yy - 12)
                                su1 = xxx + 15 + 5
                                xxx = xxx + 15 + 2
                                su0 = 6
                                su3 = 2
                            Else
                                If s1.Substring(jj, 1) = "Æ" Then
                                    g44.DrawString("+", fnt, Brushes.Black, xxx, yy - 14)
                                    g44.DrawString("-", fnt, Brushes.Black, xxx, yy - 4)
                                    xxx = xxx + 14
                                Else
                                    g44.DrawString(s1.Substring(jj, 1), fnt, Brushes.Black, xxx, yy - 12)
                                    xxx = xxx + 14
                                End If
                                If su0 = 6 Then
                                    If s1.Substring(jj, 1) = "+" Or s1.Substring(jj, 1) = "-" Then '2乗ある謙後判定
                                        xxx2 = xxx + 5 - 14
                                    End If
                                End If
                            End If
                        Next
                        If su0 = 6 Then
                            su2 = xxx + 5
                            ' xxx2 stays 0 until a sign follows the root, so the xxx2 > 0 test
                            ' separates that case from a root with no trailing sign.
                            If su2 > xxx2 And xxx2 > 0 Then
                                g44.DrawLine(pen1b, su1, yy - 11, xxx2, yy - 11)
                            Else
                                g44.DrawLine(pen1b, su1, yy - 11, su2, yy - 11)
                            End If
                        End If
                        If s2 = "x" Then
                            g44.DrawString(s2.ToString, fntcc, Brushes.Black, xx + a + 5 + xx0 + su3, 23 + yy - 12 - 5)
                        Else
                            g44.DrawString(s2.ToString, fnt, Brushes.Black, xx + a + 5 + xx0 + su3, 23 + yy - 12)
                        End If


                        zz = s1.ToString.Length * 13 + 5
                        g44.DrawLine(pen1b, xx + a + 5, 25 + yy - 12, xx + a + zz + 7 + su0, 25 + yy - 12)
                        a = a + zz + 7 + 5 + su0
                        iy = iy + s1.ToString.Length + 1
                    End If
                End If
            Else
                g44.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + a, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then '半角
                    a = a + 14
                    iy = iy + 1
                ElseIf Strings.Left(st, 1) = "°" Then
                    a = a + 12
                    iy = iy + 2
                Else
                    a = a + 28    '全角/65280
                    iy = iy + 2
                End If
            End If
            ' With su = 12, the line breaks at iy 24 or once a exceeds 324 px.
            If iy >= (su * 2) Or a > (27 * su) Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g44.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + a, yy) '一文字前出力してしまう
                    st = st + " "
                    st = st.Remove(0, 1) '先頭の記号1文字を消す
                End If
                xx0 = a
                iy = 0      '改行開始点で値iyを０にする
                yy = yy + mm1
                a = 0
            End If
            ' Drops the handled character, as at the end of gyouc.
            st = st.Remove(0, 1) 'Left文字の右を取り出す
        Next
    End Sub

End Class
