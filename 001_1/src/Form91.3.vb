' Lays out a string of text with embedded formula markup on a drawing surface, consuming the
' string one leading character at a time while tracking a pixel offset and a count of half-width
' units on the current line. Markers select special rendering: lowercase letters in fntcc, ~ and ^
' as small exponents, Æ as a stacked plus-minus, &…& under a root sign with an overline, @…@ as
' plain text, ¢…¢ with an arc above, £…£ in fnti, and #a/b# as a stacked fraction. When either
' counter passes the limit derived from su, drawing moves 40 pixels down and restarts at xx. gyou4
' and gyou2 follow the same steps and differ only in drawing to g4 or to g.
Partial Public Class Form91
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws st from (xx, yy), wrapping so each line holds about su full-width characters; all
    ''' parameters are ByVal, so rewriting yy and st here never changes the caller's values.
    ''' </summary>
    Sub gyou4(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' sw is the pixel offset from xx on the current line, ci counts half-width units on that
        ' line (wide characters count 2), and sy is the line pitch.
        Dim sx, ci, sw, sy, j, k, l, m, n, o, i, r, socho, t, s As Integer, st1, st2, st3 As String
        'xx:x座標 y:y座標
        'st:文字列
        'su:1行の足数
        sy = 40 : yy = 12 + yy
        sw = 0
        ci = 0

        ' The loop runs once per character of the original string; each pass removes the leading
        ' character at the bottom, and multi-character markers remove extra characters themselves
        ' and pad the tail with spaces so st never runs empty before the count is reached.
        j = st.Length
        For i = 1 To j
            ' Single lowercase letters are drawn 6 pixels higher in fntcc; m and w advance 22
            ' pixels, the rest 15, yet each adds only one unit to ci.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then '小文字ｱﾙﾌｧﾍﾞｯﾄ
                g4.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + sw, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    sw = sw + 22
                Else
                    sw = sw + 15
                End If
                ci = ci + 1


            ElseIf Strings.Left(st, 1) = "~" Then
                ' The exponent cases ~ and ^ draw a small 3 or 2 in fntt with a 12-pixel advance
                ' and one ci unit.
                g4.DrawString("3", fntt, Brushes.Black, xx + sw + 3, yy) '立方体
                sw = sw + 12
                ci = ci + 1


            ElseIf Strings.Left(st, 1) = "&" Then '√の処理
                ' The opening & is dropped and three spaces appended before searching for the
                ' closing one.
                st = st.Remove(0, 1) & "   "
                ' A closing & is required; without it IndexOf returns -1 and Strings.Left raises
                ' an exception.
                k = st.IndexOf("&") '終わりのバツを位置を求める
                st2 = Strings.Left(st, k)
                st3 = ""
                For l = 1 To st2.Length + 2
                    st3 = st3 & " "
                Next
                ' Removing k characters leaves the closing & at the front so the common Remove at
                ' the end of the pass drops it; the st2.Length + 2 spaces make up for the
                ' characters eaten in this pass and later pass through the default branch as blank
                ' characters.
                st = st.Remove(0, k) & st3 '"&"から"&"までの文字列を削除

                g4.DrawString("√", fnt, Brushes.Black, xx + sw + 3, yy)
                g4.DrawString(st2, fnt, Brushes.Black, xx + sw + 3 + 19, yy)
                ' For &2& the advance is 1*16 + 24 = 40 pixels and ci grows by 2, the content plus
                ' the root sign.
                sw = sw + st2.Length * 16 + 24
                ci = ci + st2.Length + 1
                ' Drawn after sw is advanced, so the overline runs back from the new sw by the
                ' content width; for &2& that is the last 16 pixels.
                g4.DrawLine(pen1b, xx + sw - st2.Length * 16, yy + 1, xx + sw, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                ' The enclosed text is drawn unchanged in fnt at 16 pixels per character, with the
                ' same marker removal and padding as the root case.
                st = st.Remove(0, 1) & "   "
                k = st.IndexOf("@") '終わりのバツを位置を求める
                st2 = Strings.Left(st, k)
                st3 = ""
                For l = 1 To st2.Length + 2
                    st3 = st3 & " "
                Next
                st = st.Remove(0, k) & st3

                g4.DrawString(st2, fnt, Brushes.Black, xx + sw + 3, yy)
                sw = sw + st2.Length * 16
                ci = ci + st2.Length

            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                k = st.IndexOf("¢") '終わりのバツを位置を求める
                st2 = Strings.Left(st, k)
                st3 = ""
                For l = 1 To st2.Length + 2
                    st3 = st3 & " "
                Next
                st = st.Remove(0, k) & st3

                g4.DrawString(st2, fnt, Brushes.Black, xx + sw + 3, yy)
                sw = sw + st2.Length * 16
                ci = ci + st2.Length
                If st2.Length = 2 Then
                    ' GDI+ measures angles clockwise from the x-axis, so sweeping from 185 to 355
                    ' degrees draws the upper half of the ellipse and the arc bows above the text;
                    ' a two-character label gets a 24-pixel arc ending at the new sw, any other
                    ' length a 40-pixel arc starting len*8 + 17 pixels left of it.
                    g4.DrawArc(pen1b, xx + sw - st2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    g4.DrawArc(pen1b, xx + sw - st2.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) & "   "
                k = st.IndexOf("£") '終わりのバツを位置を求める
                st2 = Strings.Left(st, k)
                st3 = ""
                For l = 1 To st2.Length + 2
                    st3 = st3 & " "
                Next
                st = st.Remove(0, k) & st3

                g4.DrawString(st2, fnti, Brushes.Black, xx + sw + 3, yy)
                ' When LenB differs from Length, the difference is taken as the count of 32-pixel
                ' characters and the remainder as 14-pixel ones; for Length 5 and LenB 7 that is
                ' 2*32 + 3*14 = 106 pixels.
                If st2.Length = LenB(st2) Then
                    sw = sw + st2.Length * 14
                    ci = ci + st2.Length
                Else
                    sw = sw + (LenB(st2) - st2.Length) * 32 + (st2.Length - (LenB(st2) - st2.Length)) * 14
                    ' The / yields a Double, so in that example ci grows by 2 + 1.5 and the sum is
                    ' rounded when stored back in the Integer ci.
                    ci = ci + (LenB(st2) - st2.Length) + (st2.Length - (LenB(st2) - st2.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then '+-
                ' The plus-minus sign is a + with a - drawn 10 pixels lower in the same 17-pixel
                ' cell.
                g4.DrawString("+", fnt, Brushes.Black, xx + sw + 3, yy - 2)
                g4.DrawString("-", fnt, Brushes.Black, xx + sw + 3, yy + 8)
                sw = sw + 17
                ci = ci + 1

            ElseIf Strings.Left(st, 1) = "^" Then
                g4.DrawString("2", fntt, Brushes.Black, xx + sw + 3, yy) '２乗
                sw = sw + 12
                ci = ci + 1

            ElseIf Strings.Left(st, 1) = "#" Then
                ' The numerator st1 is read up to the /, the denominator st2 up to the closing #,
                ' and each removal is made up with appended spaces as in the bracket cases.
                st = st.Remove(0, 1) & " "
                ' Both the / and a later # are required; a missing one makes k -1 and Strings.Left
                ' raises an exception.
                k = st.IndexOf("/") '終わりのバツを位置を求める
                st1 = Strings.Left(st, k)
                st = st.Remove(0, k + 1) & Chr(32) & Chr(32) & Chr(32) & "　" & "  "
                k = st.IndexOf("#")
                st2 = Strings.Left(st, k)
                st = st.Remove(0, k) & Chr(32) & Chr(32) & Chr(32) & Chr(32) & "　" & " " & Space(st1.Length + st2.Length)
                ' A numerator of 0 draws a single 0 and a denominator of 1 draws the numerator
                ' inline, so neither produces a stacked fraction.
                If st1 = "0" Then
                    g4.DrawString("0", fnt, Brushes.Black, xx + sw, yy)
                    sw = sw + 15
                    ci = ci + 1

                ElseIf st2 = "1" Then
                    g4.DrawString(st1, fnt, Brushes.Black, xx + sw, yy)
                    sw = sw + st1.Length * 15
                    ci = ci + st1.ToString.Length

                ElseIf st1.ToString.Length < st2.ToString.Length Then
                    k = (st2.ToString.Length - st1.ToString.Length) * 7
                    If st1 = "x" Then
                        g4.DrawString(st1.ToString, fnt, Brushes.Black, xx + sw + 5 + k, yy - 12 - 5)
                    Else
                        g4.DrawString(st1.ToString, fnt, Brushes.Black, xx + sw + 5 + k, yy - 12)
                    End If
                    g4.DrawString(st2.ToString, fnt, Brushes.Black, xx + sw + 5, 23 + yy - 12)
                    ' For #1/12#: k = 7, l = 31, the bar runs from 5 to 38 pixels past sw, sw
                    ' grows by 43 and ci by 3.
                    l = st2.ToString.Length * 13 + 5 '線の長さ
                    g4.DrawLine(pen1b, xx + sw + 5, 25 + yy - 12, xx + sw + l + 7, 25 + yy - 12)
                    sw = sw + l + 7 + 5
                    ci = ci + st2.ToString.Length + 1
                Else '分子のほうが長い場合

                    ' A numerator at least as long as the denominator is drawn one character at a
                    ' time at 14 pixels each, with m as the running x, so a √ or Æ inside it can
                    ' be handled.
                    k = (st1.ToString.Length - st2.ToString.Length) * 7
                    m = xx + sw + 5
                    r = 0
                    n = 0
                    o = 0
                    socho = 0
                    t = 0
                    For s = 0 To st1.Length - 1
                        ' A √ takes 17 pixels, starts the overline n 20 pixels past its x, widens
                        ' the bar by r = 6 and nudges the denominator right by socho = 2.
                        If st1.Substring(s, 1) = "√" Then
                            g4.DrawString("√", fnt, Brushes.Black, m, yy - 12)
                            n = m + 15 + 5
                            m = m + 15 + 2
                            r = 6
                            socho = 2
                        ElseIf st1.Substring(s, 1) = "Æ" Then
                            g4.DrawString("+", fnt, Brushes.Black, m, yy - 14)
                            g4.DrawString("-", fnt, Brushes.Black, m, yy - 4)
                            m = m + 14
                        Else
                            g4.DrawString(st1.Substring(s, 1), fnt, Brushes.Black, m, yy - 12)
                            m = m + 14
                        End If
                        '√の時-処理
                        If r = 6 Then
                            If Not (st1.Substring(s, 1) = "+" Or st1.Substring(s, 1) = "-") Then
                            Else
                                t = m + 5 - 14
                            End If
                        End If
                    Next
                    ' For #√3+1/2# with M = xx + sw + 5: n = M + 20, t = M + 36, o = M + 64, so
                    ' the overline spans M + 20 to M + 36 over the 3 only; the bar ends at xx + sw
                    ' + 70 and sw grows by 75.
                    If r = 6 Then
                        o = m + 5
                        If o > t And t > 0 Then
                            g4.DrawLine(pen1b, n, yy - 11, t, yy - 11)
                        Else
                            g4.DrawLine(pen1b, n, yy - 11, o, yy - 11)
                        End If
                    End If

                    ' The denominator is shifted right by k to sit centered under the longer
                    ' numerator; a lone x uses fntcc raised 5 pixels.
                    If st2 = "x" Then
                        g4.DrawString(st2.ToString, fntcc, Brushes.Black, xx + sw + 5 + k + socho, 23 + yy - 12 - 5)
                    Else
                        g4.DrawString(st2.ToString, fnt, Brushes.Black, xx + sw + 5 + k + socho, 23 + yy - 12)
                    End If
                    l = st1.ToString.Length * 13 + 5 '線の長さ
                    g4.DrawLine(pen1b, xx + sw + 5, 25 + yy - 12, xx + sw + l + 7 + r, 25 + yy - 12)
                    sw = sw + l + 7 + 5 + r
                    ci = ci + st1.ToString.Length + 1
                End If


            Else
                ' Any other character is drawn in fnt; when LenB equals Length it counts as one
                ' unit at 14 pixels, otherwise two units at 28 pixels, with ° narrowed to 12.
                g4.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + sw, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    sw = sw + 14
                    ci = ci + 1

                Else
                    If Strings.Left(st, 1) = "°" Then
                        sw = sw + 12
                    Else
                        sw = sw + 28
                    End If
                    ci = ci + 2
                End If
            End If

            ' With su = 10 the line breaks once ci reaches 20 units or sw exceeds 270 pixels,
            ' whichever comes first.
            If ci >= su * 2 Or sw > 27 * su Then
                ' Position 1 still holds the character just handled, so position 2 is the next
                ' one; a following period or comma is drawn at the end of this line instead of
                ' starting the next, and appending a space before the removal keeps the length for
                ' the remaining passes.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g4.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + sw, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                sx = sw
                ci = 0
                yy = yy + sy
                sw = 0
            End If
            ' This removal is what advances the loop; the bracket and fraction cases rely on it to
            ' drop their closing marker.
            st = st.Remove(0, 1)
        Next
    End Sub
    ''' <summary>
    ''' Every DrawString, DrawLine and DrawArc here targets g instead of g4, so a change to the
    ''' markup rules must be made in both routines to keep the two surfaces consistent.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)

        Dim sx, ci, sw, sy, j, k, l, m, n, o, i, r, socho, t, s As Integer, st1, st2, st3 As String
        'xx:x座標 y:y座標
        'st:文字列
        'su:1行の足数
        sy = 40 : yy = 12 + yy
        sw = 0
        ci = 0

        j = st.Length
        ' j is fixed before the loop, so the number of passes does not change as markers shrink
        ' st; the appended spaces fill the passes that remain.
        For i = 1 To j
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then '小文字ｱﾙﾌｧﾍﾞｯﾄ
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + sw, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    sw = sw + 22
                Else
                    sw = sw + 15
                End If
                ci = ci + 1


            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + sw + 3, yy) '立方体
                sw = sw + 12
                ci = ci + 1


            ElseIf Strings.Left(st, 1) = "&" Then '√の処理
                st = st.Remove(0, 1) & "   "
                ' IndexOf stops at the first following &, so root content cannot itself contain
                ' the marker; the same holds for @, ¢ and £ below.
                k = st.IndexOf("&") '終わりのバツを位置を求める
                st2 = Strings.Left(st, k)
                st3 = ""
                For l = 1 To st2.Length + 2
                    st3 = st3 & " "
                Next
                st = st.Remove(0, k) & st3 '"&"から"&"までの文字列を削除

                g.DrawString("√", fnt, Brushes.Black, xx + sw + 3, yy)
                g.DrawString(st2, fnt, Brushes.Black, xx + sw + 3 + 19, yy)
                sw = sw + st2.Length * 16 + 24
                ci = ci + st2.Length + 1
                ' For &ab&: sw grows by 2*16 + 24 = 56, ci by 3, and the overline covers the last
                ' 32 pixels.
                g.DrawLine(pen1b, xx + sw - st2.Length * 16, yy + 1, xx + sw, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                k = st.IndexOf("@") '終わりのバツを位置を求める
                st2 = Strings.Left(st, k)
                st3 = ""
                For l = 1 To st2.Length + 2
                    st3 = st3 & " "
                Next
                st = st.Remove(0, k) & st3

                g.DrawString(st2, fnt, Brushes.Black, xx + sw + 3, yy)
                sw = sw + st2.Length * 16
                ci = ci + st2.Length

            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                k = st.IndexOf("¢") '終わりのバツを位置を求める
                st2 = Strings.Left(st, k)
                st3 = ""
                For l = 1 To st2.Length + 2
                    st3 = st3 & " "
                Next
                st = st.Remove(0, k) & st3

                g.DrawString(st2, fnt, Brushes.Black, xx + sw + 3, yy)
                sw = sw + st2.Length * 16
                ci = ci + st2.Length
                ' The arc's x is derived from the already advanced sw, so it is measured back from
                ' the end of the text.
                If st2.Length = 2 Then
                    g.DrawArc(pen1b, xx + sw - st2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    g.DrawArc(pen1b, xx + sw - st2.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) & "   "
                k = st.IndexOf("£") '終わりのバツを位置を求める
                st2 = Strings.Left(st, k)
                st3 = ""
                For l = 1 To st2.Length + 2
                    st3 = st3 & " "
                Next
                st = st.Remove(0, k) & st3

                g.DrawString(st2, fnti, Brushes.Black, xx + sw + 3, yy)
                ' When LenB differs from Length, the counted characters get 32 pixels each, wider
                ' than the 28 used in the default branch.
                If st2.Length = LenB(st2) Then
                    sw = sw + st2.Length * 14
                    ci = ci + st2.Length
                Else
                    sw = sw + (LenB(st2) - st2.Length) * 32 + (st2.Length - (LenB(st2) - st2.Length)) * 14
                    ci = ci + (LenB(st2) - st2.Length) + (st2.Length - (LenB(st2) - st2.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then '+-
                g.DrawString("+", fnt, Brushes.Black, xx + sw + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + sw + 3, yy + 8)
                sw = sw + 17
                ci = ci + 1

            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + sw + 3, yy) '２乗
                sw = sw + 12
                ci = ci + 1

            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & " "
                k = st.IndexOf("/") '終わりのバツを位置を求める
                st1 = Strings.Left(st, k)
                st = st.Remove(0, k + 1) & Chr(32) & Chr(32) & Chr(32) & "　" & "  "
                k = st.IndexOf("#")
                st2 = Strings.Left(st, k)
                ' Space(st1.Length + st2.Length) plus the fixed spaces makes up for the numerator,
                ' denominator and markers consumed in this pass.
                st = st.Remove(0, k) & Chr(32) & Chr(32) & Chr(32) & Chr(32) & "　" & " " & Space(st1.Length + st2.Length)
                ' Checked in order, a 0 numerator wins over a 1 denominator, so #0/1# draws only
                ' 0.
                If st1 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + sw, yy)
                    sw = sw + 15
                    ci = ci + 1

                ElseIf st2 = "1" Then
                    g.DrawString(st1, fnt, Brushes.Black, xx + sw, yy)
                    sw = sw + st1.Length * 15
                    ci = ci + st1.ToString.Length

                ElseIf st1.ToString.Length < st2.ToString.Length Then
                    k = (st2.ToString.Length - st1.ToString.Length) * 7
                    If st1 = "x" Then
                        g.DrawString(st1.ToString, fnt, Brushes.Black, xx + sw + 5 + k, yy - 12 - 5)
                    Else
                        g.DrawString(st1.ToString, fnt, Brushes.Black, xx + sw + 5 + k, yy - 12)
                    End If
                    g.DrawString(st2.ToString, fnt, Brushes.Black, xx + sw + 5, 23 + yy - 12)
                    l = st2.ToString.Length * 13 + 5 '線の長さ
                    g.DrawLine(pen1b, xx + sw + 5, 25 + yy - 12, xx + sw + l + 7, 25 + yy - 12)
                    ' The advance goes 5 pixels beyond the bar's right end, leaving a gap before
                    ' the next character.
                    sw = sw + l + 7 + 5
                    ci = ci + st2.ToString.Length + 1
                Else '分子のほうが長い場合

                    k = (st1.ToString.Length - st2.ToString.Length) * 7
                    m = xx + sw + 5
                    r = 0
                    n = 0
                    o = 0
                    socho = 0
                    t = 0
                    ' Because r is set inside this loop, a + or - before the √ leaves t at 0 and
                    ' the overline runs to the end of the numerator.
                    For s = 0 To st1.Length - 1
                        If st1.Substring(s, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, m, yy - 12)
                            n = m + 15 + 5
                            m = m + 15 + 2
                            r = 6
                            socho = 2
                        ElseIf st1.Substring(s, 1) = "Æ" Then
                            g.DrawString("+", fnt, Brushes.Black, m, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, m, yy - 4)
                            m = m + 14
                        Else
                            g.DrawString(st1.Substring(s, 1), fnt, Brushes.Black, m, yy - 12)
                            m = m + 14
                        End If
                        '√の時-処理
                        If r = 6 Then
                            If Not (st1.Substring(s, 1) = "+" Or st1.Substring(s, 1) = "-") Then
                            Else
                                t = m + 5 - 14
                            End If
                        End If
                    Next
                    If r = 6 Then
                        o = m + 5
                        If o > t And t > 0 Then
                            g.DrawLine(pen1b, n, yy - 11, t, yy - 11)
                        Else
                            g.DrawLine(pen1b, n, yy - 11, o, yy - 11)
                        End If
                    End If

                    If st2 = "x" Then
                        g.DrawString(st2.ToString, fntcc, Brushes.Black, xx + sw + 5 + k + socho, 23 + yy - 12 - 5)
                    Else
                        g.DrawString(st2.ToString, fnt, Brushes.Black, xx + sw + 5 + k + socho, 23 + yy - 12)
                    End If
                    l = st1.ToString.Length * 13 + 5 '線の長さ
                    ' r adds the root sign's extra 6 pixels to both the bar and the advance.
                    g.DrawLine(pen1b, xx + sw + 5, 25 + yy - 12, xx + sw + l + 7 + r, 25 + yy - 12)
                    sw = sw + l + 7 + 5 + r
                    ci = ci + st1.ToString.Length + 1
                End If


            Else
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + sw, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    sw = sw + 14
                    ci = ci + 1

                Else
                    ' When ° falls in this branch it adds 2 to ci but only 12 pixels to sw.
                    If Strings.Left(st, 1) = "°" Then
                        sw = sw + 12
                    Else
                        sw = sw + 28
                    End If
                    ci = ci + 2
                End If
            End If

            If ci >= su * 2 Or sw > 27 * su Then
                ' Only the first punctuation mark after the break is pulled back; another one
                ' right after it starts the next line.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + sw, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                sx = sw
                ci = 0
                ' yy is a ByVal copy, so the caller is not told where the text ended.
                yy = yy + sy
                sw = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub

End Class
