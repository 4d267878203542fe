' Lays out a marked-up string of mixed half-width and full-width text, drawing it one character at
' a time and wrapping it into lines su cells wide. Both methods walk the string with a loop whose
' pass count is fixed by the starting length, and each pass removes one character from the front.
' Marker characters start inline forms: radicals, spaced digits, text with an arc above, text in
' fnti, plus-minus signs, small 2 and 3 exponents, and stacked fractions. Delimited tokens are cut
' out and replaced by trailing spaces, so the string never runs out before the loop ends. gyou44
' repeats gyouc step for step but draws on g44 instead of gc, and both share the fnt, fntcc, fntt,
' fnti and pen1b fields.
Partial Public Class Form81
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws st from (xx, yy). i2 counts half-width units against su*2 and i1 counts pixels against
    ''' 27*su. The For bound is read once from the starting length, and the bottom Remove takes
    ''' exactly one character per pass. Multi-character tokens must therefore pad st to feed the
    ''' remaining passes. A delimited token without its closing marker throws, because IndexOf
    ''' returns -1 and Strings.Left rejects a negative length.
    ''' </summary>
    Public Sub gyouc(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Const dy As Integer = 40 '改行のY軸幅
        ' The 12-pixel shift is applied once; each wrapped line then adds dy to this adjusted
        ' value.
        yy = 12 + yy
        Dim i1 As Integer '現在のマスの数を数える
        Dim i2 As Integer '現在の文字の数を数える
        Dim dx1 As Integer 'x軸の改行時の保存
        i1 = 0
        i2 = 0

        ' Strings.Left(st, 1) is always the character being handled. Token branches consume more,
        ' but they leave exactly one character, the closing marker, for the Remove at the bottom.
        For j As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then '半角英小文字
                ' Lowercase letters use fntcc and sit 6 pixels higher than other text; m and w
                ' take 22 pixels, the rest 15, and each counts as one unit.
                gc.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i1, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then i1 += 22 Else i1 += 15
                i2 += 1
            ElseIf Strings.Left(st, 1) = "~" Then 'べき乗
                gc.DrawString("3", fntt, Brushes.Black, xx + i1 + 3, yy)
                i1 += 12
                i2 += 1
            ElseIf Strings.Left(st, 1) = "&" Then '平方根0〜99
                ' Example with st = "&12&A": dropping the marker and padding gives "12&A   ", so
                ' k1 = 2 and s1 = "12". Four spaces are added, and st becomes "&A" plus seven
                ' spaces. The bottom Remove drops the "&", so A comes next. The surplus spaces are
                ' later drawn as ordinary characters.
                st = st.Remove(0, 1) & "   "
                Dim k1 As Integer = st.IndexOf("&")
                Dim s1 As String = Strings.Left(st, k1)
                Dim ss As String = ""
                For k As Integer = 1 To s1.Length + 2
                    ss &= " "
                Next
                st = st.Remove(0, k1) & ss
                gc.DrawString("√", fnt, Brushes.Black, xx + i1 + 3, yy)
                gc.DrawString(s1, fnt, Brushes.Black, xx + i1 + 3 + 19, yy)
                ' The overline runs back s1.Length*16 pixels from the advanced i1, so it covers
                ' the radicand, not the √. For "12", i1 grows 56 and the line spans its last 32
                ' pixels.
                i1 += s1.Length * 16 + 24
                i2 += s1.Length + 1
                gc.DrawLine(pen1b, xx + i1 - (s1.Length * 16), yy + 1, xx + i1, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then '文字間の狭い数字(文字数2)AM
                ' Uses the same cut-and-pad scheme as the radical: the text between the two @
                ' markers is drawn as one string at 16 pixels a character.
                st = st.Remove(0, 1) & "   "
                Dim k1 As Integer = st.IndexOf("@")
                Dim s1 As String = Strings.Left(st, k1)
                Dim ss As String = ""
                For k As Integer = 1 To s1.Length + 2
                    ss &= " "
                Next
                st = st.Remove(0, k1) & ss
                gc.DrawString(s1, fnt, Brushes.Black, xx + i1 + 3, yy)
                i1 += s1.Length * 16
                i2 += s1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then '丸囲み文字(文字数2)
                st = st.Remove(0, 1) & "   "
                Dim k1 As Integer = st.IndexOf("¢")
                Dim s1 As String = Strings.Left(st, k1)
                Dim ss As String = ""
                For k As Integer = 1 To s1.Length + 2
                    ss &= " "
                Next
                st = st.Remove(0, k1) & ss
                gc.DrawString(s1, fnt, Brushes.Black, xx + i1 + 3, yy)
                i1 += s1.Length * 16
                i2 += s1.Length
                ' The arc sweeps 170 degrees from 185, the upper part of a 10-pixel-high ellipse
                ' just above the text. Two characters get a 24-wide arc starting s1.Length*8 + 8
                ' pixels back from the new i1; other lengths get a 40-wide arc starting
                ' s1.Length*8 + 17 back.
                If s1.Length = 2 Then
                    gc.DrawArc(pen1b, xx + i1 - (s1.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                Else
                    gc.DrawArc(pen1b, xx + i1 - (s1.Length * 8) - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then '上下振り仮名
                st = st.Remove(0, 1) & "   "
                Dim k1 As Integer = st.IndexOf("£") '£の位置得る
                Dim s1 As String = Strings.Left(st, k1) 'パラメータに£まで
                Dim ss As String = ""
                For k As Integer = 1 To s1.Length + 2
                    ss &= " "
                Next
                st = st.Remove(0, k1) & ss '抽出パラメータを削除し上記の追加した半角空白を追加
                gc.DrawString(s1, fnti, Brushes.Black, xx + i1 + 3, yy)
                ' When LenB equals Length, every character takes 14 pixels. Otherwise LenB -
                ' Length characters take 32 and the rest take 14.
                If s1.Length = LenB(s1) Then 'chrとvalの差が短縮文字の数
                    i1 += s1.Length * 14
                    i2 += s1.Length
                Else
                    ' Let d = LenB(s1) - s1.Length. For Length 3 and LenB 4, d = 1, so i1 grows 32
                    ' + 2*14 = 60.
                    i1 += (LenB(s1) - s1.Length) * 32 + (s1.Length - (LenB(s1) - s1.Length)) * 14
                    ' i2 adds d plus half the remaining characters, and CInt rounds a .5 result to
                    ' the even integer. With Length 4 and LenB 5, i2 = 0 becomes CInt(2.5) = 2,
                    ' but i2 = 1 becomes CInt(3.5) = 4.
                    i2 = CInt(i2 + (LenB(s1) - s1.Length) + (s1.Length - (LenB(s1) - s1.Length)) / 2)
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then 'プラスマイナス
                ' The plus and minus share one 17-pixel cell, 10 pixels apart vertically, and
                ' count as one unit.
                gc.DrawString("+", fnt, Brushes.Black, xx + i1 + 3, yy - 2)
                gc.DrawString("-", fnt, Brushes.Black, xx + i1 + 3, yy + 8)
                i1 += 17
                i2 += 1
            ElseIf Strings.Left(st, 1) = "^" Then '２べき乗.文字サイズ調節
                gc.DrawString("2", fntt, Brushes.Black, xx + i1 + 3, yy)
                i1 += 12
                i2 += 1
            ElseIf Strings.Left(st, 1) = "#" Then '分数は分子と分母の間にスラッシュ、それら２つを合わせて１つのパラメータに
                ' The token has the form #numerator/denominator# and needs both the "/" and the
                ' closing "#". The pads add a space, two runs containing a full-width space, and
                ' Space(kk1.Length + kk2.Length). That is more than the characters consumed, so
                ' the fixed loop keeps finding characters to remove.
                st = st.Remove(0, 1) & " "
                Dim k1 As Integer = st.IndexOf("/")
                Dim kk1 As String = Strings.Left(st, k1) 'k1:分子となる
                st = st.Remove(0, k1 + 1) & "   　  "
                k1 = st.IndexOf("#")
                Dim kk2 As String = Strings.Left(st, k1) 'k1:分母となる
                st = st.Remove(0, k1) & "    　 " & Space(kk1.Length + kk2.Length)
                ' A numerator of "0" draws only 0, and a denominator of "1" draws only the
                ' numerator inline at 15 pixels a character; neither case draws a bar.
                If kk1 = "0" Then
                    gc.DrawString("0", fnt, Brushes.Black, xx + i1, yy)
                    i1 += 15
                    i2 += 1
                ElseIf kk2 = "1" Then
                    gc.DrawString(kk1, fnt, Brushes.Black, xx + i1, yy)
                    i1 += kk1.Length * 15
                    i2 += kk1.ToString.Length
                ElseIf kk1.ToString.Length < kk2.ToString.Length Then '分子は分母より短い
                    ' A shorter numerator is centred at 7 pixels per missing character. For 1/12,
                    ' dx = 7 and the bar is 2*13+5 = 31 long, from xx+i1+5 to xx+i1+38, and i1
                    ' advances 43. The numerator sits 12 pixels above yy, the denominator 11
                    ' below, and the bar at yy+13. A numerator of exactly "x" is raised 5 more.
                    Dim dx As Integer = (kk2.ToString.Length - kk1.ToString.Length) * 7
                    If kk1 = "x" Then
                        gc.DrawString(kk1.ToString, fnt, Brushes.Black, xx + i1 + 5 + dx, yy - 12 - 5)
                    Else
                        gc.DrawString(kk1.ToString, fnt, Brushes.Black, xx + i1 + 5 + dx, yy - 12)
                    End If
                    gc.DrawString(kk2.ToString, fnt, Brushes.Black, xx + i1 + 5, 23 + yy - 12)
                    Dim l As Integer = (kk2.ToString.Length * 13) + 5
                    gc.DrawLine(pen1b, xx + i1 + 5, 25 + yy - 12, xx + i1 + l + 7, 25 + yy - 12)
                    i1 += l + 7 + 5
                    i2 += kk2.ToString.Length + 1
                Else '分子は分母より長いか、同じ場合
                    ' A numerator at least as long as the denominator is drawn one character at a
                    ' time, 14 pixels apart, so that √ and Æ can appear inside it; the denominator
                    ' is shifted right by dx to centre it.
                    Dim dx As Integer = (kk1.ToString.Length - kk2.ToString.Length) * 7
                    Dim dxk As Integer = xx + i1 + 5
                    Dim fg As Integer = 0
                    Dim dx2 As Integer = 0
                    Dim dx3 As Integer = 0
                    Dim dx4 As Integer = 0
                    Dim dx5 As Integer = 0
                    ' Once a √ is seen, fg becomes 6, which widens the bar and the advance by 6,
                    ' and dx4 moves the denominator 2 right. dx2 marks the start of the radical's
                    ' overline, 3 pixels past the end of the √ cell.
                    For k As Integer = 0 To kk1.Length - 1
                        If kk1.Substring(k, 1) = "√" Then
                            gc.DrawString("√", fnt, Brushes.Black, dxk, yy - 12)
                            dx2 = dxk + 15 + 5
                            dxk = dxk + 15 + 2
                            fg = 6
                            dx4 = 2
                        Else
                            If kk1.Substring(k, 1) = "Æ" Then
                                gc.DrawString("+", fnt, Brushes.Black, dxk, yy - 14)
                                gc.DrawString("-", fnt, Brushes.Black, dxk, yy - 4)
                                dxk = dxk + 14
                            Else
                                gc.DrawString(kk1.Substring(k, 1), fnt, Brushes.Black, dxk, yy - 12)
                                dxk = dxk + 14
                            End If
                        End If
                        If fg = 6 Then
                            ' Each + or - met after the √ overwrites dx5, so the last such sign
                            ' wins; dx5 lies 5 pixels right of that sign's left edge.
                            If kk1.Substring(k, 1) = "+" Or kk1.Substring(k, 1) = "-" Then dx5 = dxk + 5 - 14
                        End If
                    Next
                    ' Trace for "√2+1" starting at S: the √ sets dx2 = S+20, the 2 sits at S+17,
                    ' and the + at S+31 sets dx5 = S+36. The 1 leaves dxk at S+59, so dx3 = S+64,
                    ' and the overline runs from S+20 to S+36, covering only the 2. With no sign
                    ' after the √, it runs to dx3.
                    If fg = 6 Then
                        dx3 = dxk + 5
                        If dx3 > dx5 And dx5 > 0 Then
                            gc.DrawLine(pen1b, dx2, yy - 11, dx5, yy - 11)
                        Else
                            gc.DrawLine(pen1b, dx2, yy - 11, dx3, yy - 11)
                        End If
                    End If
                    If kk2 = "x" Then
                        gc.DrawString(kk2.ToString, fntcc, Brushes.Black, xx + i1 + 5 + dx + dx4, 23 + yy - 12 - 5)
                    Else
                        gc.DrawString(kk2.ToString, fnt, Brushes.Black, xx + i1 + 5 + dx + dx4, 23 + yy - 12)
                    End If
                    ' For "√2+1", l = 4*13+5 = 57, the bar ends at xx+i1+70, and i1 advances
                    ' 57+12+6 = 75.
                    Dim l As Integer = (kk1.ToString.Length * 13) + 5
                    gc.DrawLine(pen1b, xx + i1 + 5, 25 + yy - 12, xx + i1 + l + 7 + fg, 25 + yy - 12)
                    i1 += l + 7 + 5 + fg
                    i2 += kk1.ToString.Length + 1
                End If

            Else '半角英大文字・半角数字・全角文字
                ' A character whose Length equals its LenB advances 14 pixels and one unit. "°"
                ' advances only 12 pixels yet counts two units, and anything else takes 28 pixels
                ' and two units. Padding spaces from the tokens end up here too.
                gc.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i1, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then 'chrとvalの差がないときの一文字
                    i1 += 14
                    i2 += 1
                ElseIf Strings.Left(st, 1) = "°" Then '半角記号
                    i1 += 12
                    i2 += 2
                Else '全角文字
                    i1 += 28
                    i2 += 2
                End If
            End If
            ' Either limit triggers a wrap: with su = 10, that is 20 units or more than 270
            ' pixels. The check runs only after a whole token, so a wide token can overrun the
            ' line before wrapping.
            If i2 >= su * 2 Or i1 > 27 * su Then '改行か改ページ
                ' Mid(st, 2, 1) is the character after the one just handled. If it is one of these
                ' marks, it is drawn at the end of this line so no line starts with it. Appending
                ' a space and removing the current character moves the mark to the front, where
                ' the bottom Remove consumes it without shortening the string.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    gc.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i1, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                ' The next line restarts at xx, 40 pixels lower, with both counters at zero.
                dx1 = i1 : i2 = 0 : yy = yy + dy : i1 = 0
            End If
            st = st.Remove(0, 1)
        Next

    End Sub

    '-----------------------------------------
    Public Sub gyou44(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        '4-4用改行
        Const dy As Integer = 40 '改行のY軸幅
        ' Runs the same layout as gyouc but draws on g44. A change to token rules or widths in one
        ' method leaves the two outputs differing unless it is made in both.
        yy = 12 + yy
        Dim i1 As Integer '現在のマスの数を数える
        Dim i2 As Integer '現在の文字の数を数える
        Dim dx1 As Integer 'x軸の改行時の保存
        i1 = 0
        i2 = 0
        ' With st = "#1/2#", the loop runs five passes. The first consumes the whole fraction, and
        ' the other four each take a padding space, adding 14 pixels and one unit apiece, which
        ' can itself cause a wrap near the line end.
        For j As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then '半角英小文字
                g44.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i1, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then i1 += 22 Else i1 += 15
                i2 += 1
            ElseIf Strings.Left(st, 1) = "~" Then 'べき乗
                g44.DrawString("3", fntt, Brushes.Black, xx + i1 + 3, yy)
                i1 += 12
                i2 += 1
            ElseIf Strings.Left(st, 1) = "&" Then '平方根0〜99
                st = st.Remove(0, 1) & "   "
                Dim k1 As Integer = st.IndexOf("&")
                Dim s1 As String = Strings.Left(st, k1)
                Dim ss As String = ""
                For k As Integer = 1 To s1.Length + 2
                    ss &= " "
                Next
                st = st.Remove(0, k1) & ss
                g44.DrawString("√", fnt, Brushes.Black, xx + i1 + 3, yy)
                g44.DrawString(s1, fnt, Brushes.Black, xx + i1 + 3 + 19, yy)
                ' For a one-digit radicand, i1 grows 16 + 24 = 40 and i2 grows 2, and the overline
                ' spans the last 16 of those pixels.
                i1 += s1.Length * 16 + 24
                i2 += s1.Length + 1
                g44.DrawLine(pen1b, xx + i1 - (s1.Length * 16), yy + 1, xx + i1, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then '文字間の狭い数字(文字数2)AM
                st = st.Remove(0, 1) & "   "
                Dim k1 As Integer = st.IndexOf("@")
                Dim s1 As String = Strings.Left(st, k1)
                Dim ss As String = ""
                For k As Integer = 1 To s1.Length + 2
                    ss &= " "
                Next
                st = st.Remove(0, k1) & ss
                g44.DrawString(s1, fnt, Brushes.Black, xx + i1 + 3, yy)
                i1 += s1.Length * 16
                i2 += s1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then '丸囲み文字(文字数2)
                st = st.Remove(0, 1) & "   "
                Dim k1 As Integer = st.IndexOf("¢")
                Dim s1 As String = Strings.Left(st, k1)
                Dim ss As String = ""
                For k As Integer = 1 To s1.Length + 2
                    ss &= " "
                Next
                st = st.Remove(0, k1) & ss
                g44.DrawString(s1, fnt, Brushes.Black, xx + i1 + 3, yy)
                i1 += s1.Length * 16
                i2 += s1.Length
                If s1.Length = 2 Then
                    ' With s1 = "AB", i1 has grown by 32, so the arc runs from 8 to 32 pixels past
                    ' the old i1, above text drawn from 3 past it.
                    g44.DrawArc(pen1b, xx + i1 - (s1.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                Else
                    g44.DrawArc(pen1b, xx + i1 - (s1.Length * 8) - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then '上下振り仮名
                st = st.Remove(0, 1) & "   "
                Dim k1 As Integer = st.IndexOf("£") '£の位置得る
                Dim s1 As String = Strings.Left(st, k1) 'パラメータに£まで
                Dim ss As String = ""
                For k As Integer = 1 To s1.Length + 2
                    ss &= " "
                Next
                st = st.Remove(0, k1) & ss '抽出パラメータを削除し上記の追加した半角空白を追加
                g44.DrawString(s1, fnti, Brushes.Black, xx + i1 + 3, yy)
                If s1.Length = LenB(s1) Then 'chrとvalの差が短縮文字の数
                    i1 += s1.Length * 14
                    i2 += s1.Length
                Else
                    i1 += (LenB(s1) - s1.Length) * 32 + (s1.Length - (LenB(s1) - s1.Length)) * 14
                    ' With Length 2 and LenB 4, d = 2 and nothing remains, so i1 grows 64 and i2
                    ' grows exactly 2, with no rounding.
                    i2 = CInt(i2 + (LenB(s1) - s1.Length) + (s1.Length - (LenB(s1) - s1.Length)) / 2)
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then 'プラスマイナス
                g44.DrawString("+", fnt, Brushes.Black, xx + i1 + 3, yy - 2)
                g44.DrawString("-", fnt, Brushes.Black, xx + i1 + 3, yy + 8)
                i1 += 17
                i2 += 1
            ElseIf Strings.Left(st, 1) = "^" Then '２べき乗.文字サイズ調節
                g44.DrawString("2", fntt, Brushes.Black, xx + i1 + 3, yy)
                i1 += 12
                i2 += 1
            ElseIf Strings.Left(st, 1) = "#" Then '分数は分子と分母の間にスラッシュ、それら２つを合わせて１つのパラメータに
                st = st.Remove(0, 1) & " "
                Dim k1 As Integer = st.IndexOf("/")
                Dim kk1 As String = Strings.Left(st, k1) 'k1:分子となる
                st = st.Remove(0, k1 + 1) & "   　  "
                k1 = st.IndexOf("#")
                Dim kk2 As String = Strings.Left(st, k1) 'k1:分母となる
                st = st.Remove(0, k1) & "    　 " & Space(kk1.Length + kk2.Length)
                If kk1 = "0" Then
                    g44.DrawString("0", fnt, Brushes.Black, xx + i1, yy)
                    i1 += 15
                    i2 += 1
                ElseIf kk2 = "1" Then
                    g44.DrawString(kk1, fnt, Brushes.Black, xx + i1, yy)
                    i1 += kk1.Length * 15
                    i2 += kk1.ToString.Length
                ElseIf kk1.ToString.Length < kk2.ToString.Length Then '分子は分母より短い
                    Dim dx As Integer = (kk2.ToString.Length - kk1.ToString.Length) * 7
                    If kk1 = "x" Then
                        g44.DrawString(kk1.ToString, fnt, Brushes.Black, xx + i1 + 5 + dx, yy - 12 - 5)
                    Else
                        g44.DrawString(kk1.ToString, fnt, Brushes.Black, xx + i1 + 5 + dx, yy - 12)
                    End If
                    g44.DrawString(kk2.ToString, fnt, Brushes.Black, xx + i1 + 5, 23 + yy - 12)
                    Dim l As Integer = (kk2.ToString.Length * 13) + 5
                    g44.DrawLine(pen1b, xx + i1 + 5, 25 + yy - 12, xx + i1 + l + 7, 25 + yy - 12)
                    i1 += l + 7 + 5
                    i2 += kk2.ToString.Length + 1
                Else '分子は分母より長いか、同じ場合
                    ' For "12/34", dx = 0 and there is no √, so the denominator sits straight
                    ' under the numerator; l = 31, i1 advances 43, and i2 grows 3.
                    Dim dx As Integer = (kk1.ToString.Length - kk2.ToString.Length) * 7
                    Dim dxk As Integer = xx + i1 + 5
                    Dim fg As Integer = 0
                    Dim dx2 As Integer = 0
                    Dim dx3 As Integer = 0
                    Dim dx4 As Integer = 0
                    Dim dx5 As Integer = 0
                    For k As Integer = 0 To kk1.Length - 1
                        If kk1.Substring(k, 1) = "√" Then
                            g44.DrawString("√", fnt, Brushes.Black, dxk, yy - 12)
                            dx2 = dxk + 15 + 5
                            dxk = dxk + 15 + 2
                            fg = 6
                            dx4 = 2
                        Else
                            If kk1.Substring(k, 1) = "Æ" Then
                                g44.DrawString("+", fnt, Brushes.Black, dxk, yy - 14)
                                g44.DrawString("-", fnt, Brushes.Black, dxk, yy - 4)
                                dxk = dxk + 14
                            Else
                                g44.DrawString(kk1.Substring(k, 1), fnt, Brushes.Black, dxk, yy - 12)
                                dxk = dxk + 14
                            End If
                        End If
                        If fg = 6 Then
                            If kk1.Substring(k, 1) = "+" Or kk1.Substring(k, 1) = "-" Then dx5 = dxk + 5 - 14
                        End If
                    Next
                    If fg = 6 Then
                        dx3 = dxk + 5
                        ' dx5 stays 0 when no + or - followed the √, and then the overline runs to
                        ' dx3.
                        If dx3 > dx5 And dx5 > 0 Then
                            g44.DrawLine(pen1b, dx2, yy - 11, dx5, yy - 11)
                        Else
                            g44.DrawLine(pen1b, dx2, yy - 11, dx3, yy - 11)
                        End If
                    End If
                    If kk2 = "x" Then
                        g44.DrawString(kk2.ToString, fntcc, Brushes.Black, xx + i1 + 5 + dx + dx4, 23 + yy - 12 - 5)
                    Else
                        g44.DrawString(kk2.ToString, fnt, Brushes.Black, xx + i1 + 5 + dx + dx4, 23 + yy - 12)
                    End If
                    Dim l As Integer = (kk1.ToString.Length * 13) + 5
                    g44.DrawLine(pen1b, xx + i1 + 5, 25 + yy - 12, xx + i1 + l + 7 + fg, 25 + yy - 12)
                    i1 += l + 7 + 5 + fg
                    i2 += kk1.ToString.Length + 1
                End If

            Else '半角英大文字・半角数字・全角文字
                g44.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i1, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then 'chrとvalの差がないときの一文字
                    i1 += 14
                    i2 += 1
                ElseIf Strings.Left(st, 1) = "°" Then '半角記号
                    i1 += 12
                    i2 += 2
                Else '全角文字
                    i1 += 28
                    i2 += 2
                End If
            End If
            ' The pixel test is strict while the unit test is not: with su = 5, 10 units wrap at
            ' once, but i1 must reach 136 pixels to wrap.
            If i2 >= su * 2 Or i1 > 27 * su Then '改行か改ページ
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g44.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i1, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                dx1 = i1 : i2 = 0 : yy = yy + dy : i1 = 0
            End If
            ' This Remove is what advances the scan, and every branch relies on the character to
            ' discard being at position 1 here.
            st = st.Remove(0, 1)
        Next
    End Sub


End Class
