' Lays out a marked-up, math-style string glyph by glyph from a pixel origin, starting a new
' 40-pixel row when a width limit is reached. gyouc and gyou44 run the same steps and differ only
' in drawing onto gc or onto g44. Both use the form's fonts fnt, fntcc, fntt and fnti and the pen
' pen1b. Each pass looks at the first character of st and draws it, or the marked group it opens,
' such as &…&, @…@, ¢…¢, £…£ or #numerator/denominator#. It then advances the horizontal offset mi
' and the width count ma and drops that first character, so st is consumed from the front while
' marker groups are cut out and replaced by space padding.
Partial Public Class Form11
    Inherits System.Windows.Forms.Form

#Region "Sub gyouc(xxyy,String,sint)"
    ''' <summary>
    ''' xx and yy are the top-left origin, st is the marked text and su is the row limit: a row
    ''' breaks once ma reaches 2*su or mi exceeds 27*su, so su = 10 gives 20 units or 270 pixels.
    ''' </summary>
    Sub gyouc(xx As Integer, yy As Integer, st As String, su As Integer)
        ' Each wrap moves yy down by this many pixels.
        Const h = 40
        ' Shifts the baseline down 12 pixels; fraction numerators are drawn at yy - 12, which puts
        ' them back near the caller's yy.
        yy = 12 + yy
        Dim mi, ma As Integer
        ' mi is the pixel offset from xx on the current row, and ma is a width count where narrow
        ' glyphs add 1 and wide ones 2; both go back to 0 at each wrap.
        mi = 0 : ma = 0   '先頭と末尾の空行数
        Dim i1, ox, [is], ii, zx, sx, s1, s2, s0, s9 As Integer, qq, rr, ss As String
        ' The upper bound st.Length is read once, so the number of passes stays at the starting
        ' length even as st is cut and padded.
        For kk As Integer = 1 To st.Length   '英字?
            ' Lowercase letters are drawn in fntcc, raised 6 pixels; m and w take 22 pixels and
            ' every other letter takes 15.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                gc.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + mi, yy - 6)  '先頭空行数の字? ※1次関数 A
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    mi = mi + 22
                Else
                    mi += 15  '英字の表示位置数
                End If
                ma += 1 '末尾空系の数
                '以下(3)指数"~"と√の表示処理
            ElseIf Strings.Left(st, 1) = "~" Then
                ' A ~ is not drawn itself; a 3 in fntt takes its place and uses 12 pixels.
                gc.DrawString("3", fntt, Brushes.Black, xx + mi + 3, yy)
                mi += 12
                ma += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Drops the opening & and pads st, then takes everything up to the next & as ss. A
                ' closing & is required, because without one IndexOf returns -1 and Strings.Left
                ' throws on a negative length.
                st = st.Remove(0, 1) & "   "
                zx = (st.IndexOf("&"))  '先頭の"a&b&"のa?
                ss = Strings.Left(st, zx)  '&と&の間のaを取り出す
                Dim ii3 As String = ""
                For ki As Integer = 1 To ss.Length + 2
                    ii3 = ii3 + " "
                Next
                ' Cuts ss out so st now starts at the closing &, which the removal at the end of
                ' the pass drops; the ss.Length + 2 appended spaces keep characters available for
                ' the remaining fixed passes.
                st = st.Remove(0, zx) + ii3
                gc.DrawString("√", fnt, Brushes.Black, xx + mi + 3, yy)  '@の小文字フォント
                gc.DrawString(ss, fnt, Brushes.Black, xx + mi + 3 + 19, yy)  '@の小文字フォント
                ' For ss = ab, the √ takes 24 pixels and the two letters 32, so mi grows by 56 and
                ' the overline covers only the last 32 pixels, over the radicand.
                mi += ss.Length * 16 + 24
                ma += ss.Length + 1
                gc.DrawLine(pen1b, xx + mi - ss.Length * 16, yy + 1, xx + mi, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                zx = (st.IndexOf("@"))  '先頭の"a@b@"のa?
                ss = Strings.Left(st, zx)  '@と@の間のaを取り出す
                Dim ii3 As String = ""
                For ki As Integer = 1 To ss.Length + 2
                    ii3 = ii3 + " "
                Next
                st = st.Remove(0, zx) + ii3
                ' @…@ draws its content as one string in fnt, at 16 pixels per character, with no
                ' sign added.
                gc.DrawString(ss, fnt, Brushes.Black, xx + mi + 3, yy)  '@の小文字フォント
                mi += ss.Length * 16
                ma += ss.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                zx = (st.IndexOf("¢"))  '先頭の"a¢b¢"のa?
                ss = Strings.Left(st, zx)  '¢と¢の間のaを取り出す
                Dim ii3 As String = ""
                For ki As Integer = 1 To ss.Length + 2
                    ii3 = ii3 + " "
                Next
                st = st.Remove(0, zx) + ii3
                gc.DrawString(ss, fnt, Brushes.Black, xx + mi + 3, yy)  '@の小文字フォント
                mi += ss.Length * 16
                ma += ss.Length
                ' The arc is placed back from the group's new right edge: a two-character group
                ' gets a 24-wide arc starting 24 pixels before mi, and any other length gets a
                ' 40-wide arc starting ss.Length * 8 + 17 before it.
                If ss.Length = 2 Then
                    gc.DrawArc(pen1b, xx + mi - ss.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    gc.DrawArc(pen1b, xx + mi - ss.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) & "   "
                zx = (st.IndexOf("£"))  '先頭の"a£b£"のa?
                ss = Strings.Left(st, zx)  '£と£の間のaを取り出す
                Dim ii3 As String = ""
                For ki As Integer = 1 To ss.Length + 2
                    ii3 = ii3 + " "
                Next
                st = st.Remove(0, zx) + ii3
                gc.DrawString(ss, fnti, Brushes.Black, xx + mi + 3, yy)  '@の小文字フォント
                ' If LenB equals the length, every character advances 14 pixels. Otherwise d =
                ' LenB(ss) - ss.Length characters get 32 pixels and the other ss.Length - d get
                ' 14; for length 3 and LenB 5, d = 2 and mi grows by 64 + 14 = 78.
                If ss.Length = LenB(ss) Then
                    mi += ss.Length * 14
                    ma += ss.Length
                Else
                    mi = mi + (LenB(ss) - ss.Length) * 32 + (ss.Length - (LenB(ss) - ss.Length)) * 14
                    ' The / yields a Double, so the sum is rounded back to Integer on assignment
                    ' with banker's rounding; for example, 0 + 2 + 0.5 becomes 2.
                    ma += (LenB(ss) - ss.Length) + (ss.Length - (LenB(ss) - ss.Length)) / 2
                End If
                '等号インデックス"Æ"変換処理
            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Æ becomes a stacked sign, with + drawn 2 pixels up and - 8 pixels down at the
                ' same x, taking 17 pixels.
                gc.DrawString("+", fnt, Brushes.Black, xx + mi + 3, yy - 2)
                gc.DrawString("-", fnt, Brushes.Black, xx + mi + 3, yy + 8)
                mi += 17
                ma += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                ' ^ draws a 2 in fntt the same way ~ draws a 3.
                gc.DrawString("2", fntt, Brushes.Black, xx + mi + 3, yy)
                mi += 12
                ma += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' A #q/r# group is split: qq is everything up to the first / and rr everything
                ' from there to the next #; both the / and the closing # must be present, or
                ' Strings.Left receives -1 and throws.
                st = st.Remove(0, 1) + " "
                zx = (st.IndexOf("/"))  '#のindex
                qq = Strings.Left(st, zx)   'qq は"a#bcc/def#"のaとdをとりだす
                st = st.Remove(0, zx + 1) + "   　  "
                zx = (st.IndexOf("#"))
                rr = Strings.Left(st, zx)
                ' Leaves st starting at the closing #, padded with spaces (one of them full-width)
                ' plus qq.Length + rr.Length more, so the passes still to come find characters to
                ' remove.
                st = st.Remove(0, zx) + "    　 " + Space(qq.Length + rr.Length)
                ' A numerator of 0 draws just 0 and ignores the denominator; a denominator of 1
                ' draws the numerator inline at 15 pixels per character.
                If qq = "0" Then
                    gc.DrawString("0", fnt, Brushes.Black, xx + mi, yy)
                    mi += 15
                    ma += 1
                Else
                    If rr = "1" Then
                        gc.DrawString(qq, fnt, Brushes.Black, xx + mi, yy)
                        mi = mi + qq.Length * 15
                        ma = ma + qq.ToString.Length  'マジック？
                    Else
                        If qq.ToString.Length < rr.ToString.Length Then
                            ' A shorter numerator is centred by shifting it 7 pixels per extra
                            ' denominator character, and a lone x is raised 5 more pixels.
                            [is] = (rr.ToString.Length - qq.ToString.Length) * 7 '文字位置の補正
                            If qq = "x" Then
                                gc.DrawString(qq.ToString, fnt, Brushes.Black, xx + mi + 5 + [is], yy - 12 - 5)
                            Else
                                gc.DrawString(qq.ToString, fnt, Brushes.Black, xx + mi + 5 + [is], yy - 12)
                            End If

                            ' The denominator sits 11 pixels below yy and the bar 13 below,
                            ' starting 5 pixels in; for qq = 1 and rr = 12, [is] = 7, ii = 31, the
                            ' bar runs from xx+mi+5 to xx+mi+38 and mi grows by 43.
                            gc.DrawString(rr.ToString, fnt, Brushes.Black, xx + mi + 5, 23 + yy - 12)
                            ii = rr.ToString.Length * 13 + 5
                            gc.DrawLine(pen1b, xx + mi + 5, 25 + yy - 12, xx + mi + ii + 7, 25 + yy - 12)
                            mi = mi + ii + 7 + 5
                            ma = ma + rr.ToString.Length + 1
                        Else  'q_分子が長い場合
                            ' When the numerator is at least as long, it is drawn one character at
                            ' a time from ox so that √ and Æ inside it get special handling, and
                            ' [is] instead shifts the denominator right.
                            [is] = (qq.ToString.Length - rr.ToString.Length) * 7 '分母側の文字位置の補正
                            ox = xx + mi + 5 : s1 = 0 : s2 = 0 : s0 = 0 : sx = 0 : s9 = 0
                            '入力文字に"√"があると下線の長さを伸ばす対応
                            For kt As Integer = 0 To qq.Length - 1
                                ' A √ starts an overline at s2, 20 pixels past the sign, and sets
                                ' s1 = 6 to lengthen the fraction bar and sx = 2 to nudge the
                                ' denominator right.
                                If qq.Substring(kt, 1) = "√" Then
                                    gc.DrawString("√", fnt, Brushes.Black, ox, yy - 12)
                                    s2 = ox + 15 + 5
                                    ox += 15 + 2
                                    s1 = 6
                                    sx = 2
                                Else
                                    If qq.Substring(kt, 1) = "Æ" Then
                                        gc.DrawString("+", fnt, Brushes.Black, ox, yy - 14)
                                        gc.DrawString("-", fnt, Brushes.Black, ox, yy - 4)
                                        ox += 14
                                    Else
                                        gc.DrawString(qq.Substring(kt, 1), fnt, Brushes.Black, ox, yy - 12)
                                        ox += 14
                                    End If
                                    ' After a √, each + or - stores in s9 the x 5 pixels past
                                    ' where that sign starts, since ox has already moved 14 past
                                    ' it; the last such sign wins.
                                    If s1 = 6 Then
                                        If qq.Substring(kt, 1) = "+" Or qq.Substring(kt, 1) = "-" Then s9 = ox + 5 - 14
                                    End If
                                End If
                            Next
                            ' The overline runs from s2 to the last stored sign if there is one,
                            ' otherwise to 5 pixels past the numerator's end.
                            If s1 = 6 Then
                                s0 = ox + 5
                                If s0 > s9 And s9 > 0 Then
                                    gc.DrawLine(pen1b, s2, yy - 11, s9, yy - 11)
                                Else
                                    gc.DrawLine(pen1b, s2, yy - 11, s0, yy - 11)
                                End If
                            End If

                            ' A lone x denominator uses fntcc raised 5 pixels, matching the raised
                            ' lowercase letters.
                            If rr = "x" Then
                                gc.DrawString(rr.ToString, fntcc, Brushes.Black, xx + mi + 5 + [is] + sx, 23 + yy - 12 - 5)
                            Else
                                gc.DrawString(rr.ToString, fnt, Brushes.Black, xx + mi + 5 + [is] + sx, 23 + yy - 12)
                            End If
                            ' Here the bar length comes from the numerator: for qq = ab and rr = c
                            ' with no √, ii = 31, [is] = 7, mi grows by 43 and ma by 3.
                            ii = qq.ToString.Length * 13 + 5
                            gc.DrawLine(pen1b, xx + mi + 5, 25 + yy - 12, xx + mi + ii + 7 + s1, 25 + yy - 12)
                            mi = mi + ii + 7 + 5 + s1  '全部の途中
                            ma = ma + qq.ToString.Length + 1
                        End If
                    End If
                End If
            Else  'Else '先頭側の "☆"の処理ではない時(Else部分)
                ' Any other character is drawn unchanged in fnt; when LenB matches its length it
                ' takes 14 pixels and 1 unit, otherwise 2 units and 28 pixels, except ° which
                ' takes 12.
                gc.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + mi, yy)  ' 1文字表示(先頭1文字のみ)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then  ' LenBは半角かどうか?
                    mi = mi + 14
                    ma += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        mi += 12
                    Else
                        mi += 28  '文字間隔?
                    End If
                    ma += 2
                End If   'LenBは半角かどうか?
            End If  '先頭側の "☆"の処理ではない時
            '------------------------------------------------
            If ma >= (su * 2) Or mi > (27 * su) Then  '文字幅の頭打ち数え
                'はみ出るバグ2(行頭の","などの表示)
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' On a wrap, a following 。, ，, , or ｡ is drawn at the end of the row being
                    ' closed rather than starting the next one; position 2 is checked because the
                    ' current character is still at position 1.
                    gc.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + mi, yy)
                    ' Appending a space and removing the current character puts the punctuation
                    ' first, so the removal at the end of the pass drops it while st keeps its
                    ' length.
                    st = st & " " : st = st.Remove(0, 1)
                End If
                '-----------------------------------
                i1 = mi : ma = 0 : yy = yy + h : mi = 0
            End If
            ' Removing the first character is what moves each pass forward; every marker branch
            ' has already left its closing marker in first place, so that marker is what goes
            ' here.
            st = st.Remove(0, 1)   '先頭を取り除く 
        Next
    End Sub
#End Region
#Region "Sub gyou44(xxyyst)"
    ''' <summary>
    ''' Runs the same layout as gyouc step for step, drawing onto g44 instead of gc, with the same
    ''' fonts, pen, 40-pixel rows and su-based limits, so keeping the two layouts alike means
    ''' editing both.
    ''' </summary>
    Sub gyou44(xx As Integer, yy As Integer, st As String, su As Integer)   '44とマーキングの表示でsuは制限数
        Const h = 40
        yy = 12 + yy
        Dim mi, ma As Integer
        mi = 0 : ma = 0   '先頭と末尾の空行数
        Dim i1, ox, [is], ii, zx, sx, s1, s2, s0, s9 As Integer, qq, rr, ss As String
        For kk As Integer = 1 To st.Length   '英字?
            ' For example, mx advances mi by 22 + 15 = 37 pixels and adds 2 to ma.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g44.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + mi, yy - 6)  '先頭空行数の字? ※1次関数 A
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    mi = mi + 22
                Else
                    mi += 15  '英字の表示位置数
                End If
                ma += 1 '末尾空系の数
                '以下(3)指数"~"と√の表示処理
            ElseIf Strings.Left(st, 1) = "~" Then
                g44.DrawString("3", fntt, Brushes.Black, xx + mi + 3, yy)
                mi += 12
                ma += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                zx = (st.IndexOf("&"))  '先頭の"a&b&"のa?
                ss = Strings.Left(st, zx)  '&と&の間のaを取り出す
                Dim ii3 As String = ""
                For ki As Integer = 1 To ss.Length + 2
                    ii3 = ii3 + " "
                Next
                st = st.Remove(0, zx) + ii3
                g44.DrawString("√", fnt, Brushes.Black, xx + mi + 3, yy)  '@の小文字フォント
                g44.DrawString(ss, fnt, Brushes.Black, xx + mi + 3 + 19, yy)  '@の小文字フォント
                ' For ss = abc, mi grows by 72 and the overline spans the last 48 pixels.
                mi += ss.Length * 16 + 24
                ma += ss.Length + 1
                g44.DrawLine(pen1b, xx + mi - ss.Length * 16, yy + 1, xx + mi, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                zx = (st.IndexOf("@"))  '先頭の"a@b@"のa?
                ss = Strings.Left(st, zx)  '@と@の間のaを取り出す
                Dim ii3 As String = ""
                For ki As Integer = 1 To ss.Length + 2
                    ii3 = ii3 + " "
                Next
                st = st.Remove(0, zx) + ii3
                g44.DrawString(ss, fnt, Brushes.Black, xx + mi + 3, yy)  '@の小文字フォント
                mi += ss.Length * 16
                ma += ss.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                zx = (st.IndexOf("¢"))  '先頭の"a¢b¢"のa?
                ss = Strings.Left(st, zx)  '¢と¢の間のaを取り出す
                Dim ii3 As String = ""
                For ki As Integer = 1 To ss.Length + 2
                    ii3 = ii3 + " "
                Next
                st = st.Remove(0, zx) + ii3
                g44.DrawString(ss, fnt, Brushes.Black, xx + mi + 3, yy)  '@の小文字フォント
                mi += ss.Length * 16
                ma += ss.Length
                ' For a three-character group, mi grows by 48 and the 40-wide arc starts 41 pixels
                ' before the new mi.
                If ss.Length = 2 Then
                    g44.DrawArc(pen1b, xx + mi - ss.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    g44.DrawArc(pen1b, xx + mi - ss.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) & "   "
                zx = (st.IndexOf("£"))  '先頭の"a£b£"のa?
                ss = Strings.Left(st, zx)  '£と£の間のaを取り出す
                Dim ii3 As String = ""
                For ki As Integer = 1 To ss.Length + 2
                    ii3 = ii3 + " "
                Next
                st = st.Remove(0, zx) + ii3
                g44.DrawString(ss, fnti, Brushes.Black, xx + mi + 3, yy)  '@の小文字フォント
                ' A £ group of length 4 whose LenB equals its length moves mi by 56 and ma by 4.
                If ss.Length = LenB(ss) Then
                    mi += ss.Length * 14
                    ma += ss.Length
                Else
                    mi = mi + (LenB(ss) - ss.Length) * 32 + (ss.Length - (LenB(ss) - ss.Length)) * 14
                    ma += (LenB(ss) - ss.Length) + (ss.Length - (LenB(ss) - ss.Length)) / 2
                End If
                '等号インデックス"Æ"変換処理
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g44.DrawString("+", fnt, Brushes.Black, xx + mi + 3, yy - 2)
                g44.DrawString("-", fnt, Brushes.Black, xx + mi + 3, yy + 8)
                mi += 17
                ma += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g44.DrawString("2", fntt, Brushes.Black, xx + mi + 3, yy)
                mi += 12
                ma += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + " "
                zx = (st.IndexOf("/"))  '#のindex
                qq = Strings.Left(st, zx)   'qq は"a#bcc/def#"のaとdをとりだす
                st = st.Remove(0, zx + 1) + "   　  "
                zx = (st.IndexOf("#"))
                rr = Strings.Left(st, zx)
                ' As in gyouc, the padding stands in for the cut-out numerator, slash and
                ' denominator so the fixed pass count never runs st dry.
                st = st.Remove(0, zx) + "    　 " + Space(qq.Length + rr.Length)
                If qq = "0" Then
                    g44.DrawString("0", fnt, Brushes.Black, xx + mi, yy)
                    mi += 15
                    ma += 1
                Else
                    If rr = "1" Then
                        g44.DrawString(qq, fnt, Brushes.Black, xx + mi, yy)
                        mi = mi + qq.Length * 15
                        ma = ma + qq.ToString.Length  'マジック？
                    Else
                        If qq.ToString.Length < rr.ToString.Length Then
                            ' For qq = 1 and rr = 123: [is] = 14, ii = 44, mi grows by 56 and ma
                            ' by 4.
                            [is] = (rr.ToString.Length - qq.ToString.Length) * 7 '文字位置の補正
                            If qq = "x" Then
                                g44.DrawString(qq.ToString, fnt, Brushes.Black, xx + mi + 5 + [is], yy - 12 - 5)
                            Else
                                g44.DrawString(qq.ToString, fnt, Brushes.Black, xx + mi + 5 + [is], yy - 12)
                            End If

                            g44.DrawString(rr.ToString, fnt, Brushes.Black, xx + mi + 5, 23 + yy - 12)
                            ii = rr.ToString.Length * 13 + 5
                            g44.DrawLine(pen1b, xx + mi + 5, 25 + yy - 12, xx + mi + ii + 7, 25 + yy - 12)
                            mi = mi + ii + 7 + 5
                            ma = ma + rr.ToString.Length + 1
                        Else
                            [is] = (qq.ToString.Length - rr.ToString.Length) * 7  '分母側の文字位置の補正
                            ox = xx + mi + 5 : s1 = 0 : s2 = 0 : s0 = 0 : sx = 0 : s9 = 0
                            '入力文字に"√"があると下線の長さを伸ばす対応
                            For kt As Integer = 0 To qq.Length - 1
                                ' For qq = √2+1 starting at ox0, s2 = ox0 + 20 and the + gives s9
                                ' = ox0 + 36, so the overline covers only the 2. The bar uses ii =
                                ' 57 plus s1 = 6, and mi grows by 75.
                                If qq.Substring(kt, 1) = "√" Then
                                    g44.DrawString("√", fnt, Brushes.Black, ox, yy - 12)
                                    s2 = ox + 15 + 5
                                    ox = ox + 15 + 2
                                    s1 = 6
                                    sx = 2
                                Else
                                    If qq.Substring(kt, 1) = "Æ" Then
                                        g44.DrawString("+", fnt, Brushes.Black, ox, yy - 14)
                                        g44.DrawString("-", fnt, Brushes.Black, ox, yy - 4)
                                        ox += 14
                                    Else
                                        g44.DrawString(qq.Substring(kt, 1), fnt, Brushes.Black, ox, yy - 12)
                                        ox += 14
                                    End If
                                    If s1 = 6 Then
                                        If qq.Substring(kt, 1) = "+" Or qq.Substring(kt, 1) = "-" Then s9 = ox + 5 - 14
                                    End If
                                End If
                            Next
                            If s1 = 6 Then
                                s0 = ox + 5
                                If s0 > s9 And s9 > 0 Then
                                    g44.DrawLine(pen1b, s2, yy - 11, s9, yy - 11)
                                Else
                                    g44.DrawLine(pen1b, s2, yy - 11, s0, yy - 11)
                                End If
                            End If

                            If rr = "x" Then
                                g44.DrawString(rr.ToString, fntcc, Brushes.Black, xx + mi + 5 + [is] + sx, 23 + yy - 12 - 5)
                            Else
                                g44.DrawString(rr.ToString, fnt, Brushes.Black, xx + mi + 5 + [is] + sx, 23 + yy - 12)
                            End If
                            ii = qq.ToString.Length * 13 + 5
                            g44.DrawLine(pen1b, xx + mi + 5, 25 + yy - 12, xx + mi + ii + 7 + s1, 25 + yy - 12)
                            mi = mi + ii + 7 + 5 + s1
                            ma = ma + qq.ToString.Length + 1
                        End If
                    End If
                End If
            Else  'Else '先頭側の "☆"の処理ではない時(Else部分)
                g44.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + mi, yy)  ' 1文字表示(先頭1文字のみ)
                ' With su = 10, a row holds 20 characters taking the 14-pixel path or 10 taking
                ' the 28-pixel path before ma reaches 20 and the row wraps.
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    mi = mi + 14
                    ma += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        mi += 12
                    Else
                        mi += 28  '文字間隔?
                    End If
                    ma += 2
                End If
            End If  '先頭側の "☆"の処理ではない時
            '------------------------------------------------
            If ma >= (su * 2) Or mi > (27 * su) Then  '文字幅の頭打ち数え
                'はみ出るバグ2(行頭の","などの表示)
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' Same trailing-punctuation rule as gyouc, drawn on g44 at the current mi.
                    g44.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + mi, yy)
                    st = st & " " : st = st.Remove(0, 1)
                End If
                '-----------------------------------
                i1 = mi : ma = 0 : yy = yy + h : mi = 0
            End If
            ' For marker groups this drops the closing marker, leaving their padding at the end of
            ' st for later passes.
            st = st.Remove(0, 1)   '先頭を取り除く 
        Next
    End Sub
#End Region

End Class
