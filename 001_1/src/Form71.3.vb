' Renders a string of marked-up math text onto a Graphics surface, wrapping it into rows 40 pixels
' apart. gyou4 draws on g4 and gyou2 draws on g with the same logic. Both read the shared fonts
' fnt, fntcc, fntt and fnti and the pen pen1b, so these must be set before either is called. Each
' loop pass reads the first character of st and draws that character, or the whole marked span it
' opens. It then advances the pixel cursor x3 and the width count x4, and removes one character
' from the front. A span is used up in a single pass, and trailing spaces replace its characters
' so that st does not run out before the loop ends, because the loop's bound is fixed when the
' loop starts.
Partial Public Class Form71
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws st starting at (xx, yy + 12). su sets the row limit: a row breaks once x4 reaches su *
    ''' 2 units or x3 passes 27 * su pixels. For example, su = 20 breaks after 40 units or past 540
    ''' pixels.
    ''' </summary>
    Sub gyou4(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x3, x4 As Integer
        Dim y5 As Integer = 40
        yy = 12 + yy
        ' x3 is the pixel offset from xx within the current row. x4 counts width units, 1 for a
        ' narrow character and 2 for a wide one, and it drives wrapping together with x3.
        x3 = 0 : x4 = 0
        Dim su1, su2, su22, su23, su25, su27, su28, su29 As Integer '入力した分数の文字数を対照するための変数
        Dim xx3, xx32 As String
        Dim xx5, xx6 As Integer
        Dim xx4 As String
        ' The bound is read once at entry, so the loop keeps its original pass count however much
        ' st changes. The spaces appended by span markers keep st long enough for the Remove at
        ' the bottom, which would throw on an empty string.
        For i As Integer = 1 To st.Length
            ' Lowercase letters use fntcc and are drawn 6 px higher. m and w advance 22 px and
            ' every other letter advances 15 px.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g4.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x3, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x3 += 22
                Else
                    x3 += 15
                End If
                x4 += 1
            ElseIf Strings.Left(st, 1) = "~" Then '内接四角形
                ' The marker itself is not drawn: a "3" in fntt takes its place and advances the
                ' cursor 12 px.
                g4.DrawString("3", fntt, Brushes.Black, xx + x3 + 3, yy)
                x3 += 12
                x4 += 1
            ElseIf Strings.Left(st, 1) = "&" Then '平方根
                ' For &text&, the span from after the opening & up to the closing & is drawn after
                ' a √. The closing & must be present. About 3 + len + 2 spaces are added for the
                ' len + 2 characters used up, so st grows by 3 in this pass. For "&12&", x3
                ' advances 56 and x4 advances 3.
                st = st.Remove(0, 1) + "   " : su1 = st.IndexOf("&")
                xx3 = Strings.Left(st, su1)
                xx32 = ""
                For c As Integer = 1 To xx3.Length + 2
                    xx32 += " "
                Next
                st = st.Remove(0, su1) + xx32
                g4.DrawString("√", fnt, Brushes.Black, xx + x3 + 3, yy)
                g4.DrawString(xx3, fnt, Brushes.Black, xx + x3 + 3 + 19, yy)
                x3 += xx3.Length * 16 + 24
                x4 += xx3.Length + 1
                ' The bar runs at yy + 1 over the last len * 16 px of the advance, which is 32 px
                ' for "12", so it covers only the text and not the √.
                g4.DrawLine(pen1b, xx + x3 - xx3.Length * 16, yy + 1, xx + x3, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                ' @text@ draws the text as one block in fnt at 16 px per character, with no
                ' decoration.
                st = st.Remove(0, 1) + "   " : su1 = st.IndexOf("@")
                xx3 = Strings.Left(st, su1)
                xx32 = ""
                For c As Integer = 1 To xx3.Length + 2
                    xx32 += " "
                Next
                st = st.Remove(0, su1) + xx32
                g4.DrawString(xx3, fnt, Brushes.Black, xx + x3 + 3, yy)
                x3 += xx3.Length * 16
                x4 += xx3.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                ' ¢text¢ is laid out the same way as @ but adds an arc above the text.
                st = st.Remove(0, 1) + "   " : su1 = st.IndexOf("¢")
                xx3 = Strings.Left(st, su1)
                xx32 = ""
                For c As Integer = 1 To xx3.Length + 2
                    xx32 += " "
                Next
                st = st.Remove(0, su1) + xx32
                g4.DrawString(xx3, fnt, Brushes.Black, xx + x3 + 3, yy)
                x3 += xx3.Length * 16
                x4 += xx3.Length
                ' The arc is 10 px high and sweeps from 185° through 170°, so only its upper part
                ' shows. With 2 characters it is 24 px wide and ends at the cursor. Otherwise it
                ' is 40 px wide and starts len * 8 + 17 px back, so for 3 characters it spans from
                ' 41 px to 1 px before the cursor.
                If xx3.Length = 2 Then
                    g4.DrawArc(pen1b, xx + x3 - xx3.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    g4.DrawArc(pen1b, xx + x3 - xx3.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If

            ElseIf Strings.Left(st, 1) = "£" Then
                ' £text£ draws the text in the italic font fnti.
                st = st.Remove(0, 1) + "   " : su1 = st.IndexOf("£")
                xx3 = Strings.Left(st, su1)
                xx32 = ""
                For c As Integer = 1 To xx3.Length + 2
                    xx32 += " "
                Next
                st = st.Remove(0, su1) + xx32
                g4.DrawString(xx3, fnti, Brushes.Black, xx + x3 + 3, yy)
                ' Let d = LenB - Length. Then d characters are counted at 32 px and the other
                ' Length - d at 14 px, and x4 gains d + (Length - d) / 2, with the Double quotient
                ' rounded when stored. For Length 3 and LenB 4, x3 advances 60 and x4 advances 2.
                If xx3.Length = LenB(xx3) Then
                    x3 += xx3.Length * 14
                    x4 += xx3.Length
                Else
                    x3 += (LenB(xx3) - xx3.Length) * 32 + (xx3.Length - (LenB(xx3) - xx3.Length)) * 14
                    x4 += (LenB(xx3) - xx3.Length) + (xx3.Length - (LenB(xx3) - xx3.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then '連立のとき
                ' A "+" with a "-" 10 px below it is drawn stacked in one 17 px column.
                g4.DrawString("+", fnt, Brushes.Black, xx + x3 + 3, yy - 2)
                g4.DrawString("-", fnt, Brushes.Black, xx + x3 + 3, yy + 8)
                x3 += 17 : x4 += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                ' The marker is replaced by a "2" in fntt, advancing the cursor 12 px.
                g4.DrawString("2", fntt, Brushes.Black, xx + x3 + 3, yy)
                x3 += 12
                x4 += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' A fraction is written #numerator/denominator#. A missing "/" or closing "#"
                ' makes su1 -1 and Strings.Left throws. The padding appended grows with the
                ' numerator and denominator, so it covers the characters they use up.
                st = st.Remove(0, 1) + " " : su1 = st.IndexOf("/")
                xx3 = Strings.Left(st, su1)
                st = st.Remove(0, su1 + 1) + "   　  " : su1 = st.IndexOf("#")
                ' The denominator xx4 runs up to the closing #, which stays at the front of st so
                ' the Remove at the bottom of the loop drops it.
                xx4 = Strings.Left(st, su1) : st = st.Remove(0, su1) + "    　 " + Space(xx3.Length + xx4.Length)
                ' A numerator of "0" draws only "0". A denominator of "1" draws the numerator
                ' inline at 15 px per character, with no bar.
                If xx3 = "0" Then
                    g4.DrawString("0", fnt, Brushes.Black, xx + x3, yy)
                    x3 += 15 : x4 += 1
                ElseIf xx4 = "1" Then
                    g4.DrawString(xx3, fnt, Brushes.Black, xx + x3, yy)
                    x3 += xx3.Length * 15 : x4 += xx3.ToString.Length
                Else
                    ' A shorter numerator is centred over the denominator using su22 = 7 px per
                    ' character of difference. It is raised 12 px, or 17 px for "x". The
                    ' denominator sits at yy + 11 and the bar at yy + 13. For "#1/12#", su22 = 7
                    ' and su23 = 31, the bar spans xx + x3 + 5 to xx + x3 + 38, x3 advances 43 and
                    ' x4 advances 3.
                    If xx3.ToString.Length < xx4.ToString.Length Then
                        su22 = (xx4.ToString.Length - xx3.ToString.Length) * 7
                        If xx3 = "x" Then
                            g4.DrawString(xx3.ToString, fnt, Brushes.Black, xx + x3 + 5 + su22, yy - 12 - 5)
                        Else
                            g4.DrawString(xx3.ToString, fnt, Brushes.Black, xx + x3 + 5 + su22, yy - 12)
                        End If
                        g4.DrawString(xx4.ToString, fnt, Brushes.Black, xx + x3 + 5, 23 + yy - 12)
                        su23 = xx4.ToString.Length * 13 + 5
                        g4.DrawLine(pen1b, xx + x3 + 5, 25 + yy - 12, xx + x3 + su23 + 7, 25 + yy - 12)
                        x3 += su23 + 7 + 5
                        x4 += (xx4.ToString.Length + 1)
                    Else
                        ' A numerator that is longer or of equal length is drawn character by
                        ' character from su25, 14 px apart. The √ state (su27, su28, su29, xx6) is
                        ' reset for each fraction.
                        su22 = (xx3.ToString.Length - xx4.ToString.Length) * 7
                        su25 = xx + x3 + 5 : su27 = 0 : xx6 = 0 : xx5 = 0 : su29 = 0 : su28 = 0
                        For s As Integer = 0 To xx3.Length - 1

                            ' A √ in the numerator sets the radical bar's start xx6 20 px past the
                            ' sign and advances su25 by 17. su27 = 6 widens the fraction bar and
                            ' the advance, and su29 = 2 shifts the denominator 2 px right.
                            If xx3.Substring(s, 1) = "√" Then
                                g4.DrawString("√", fnt, Brushes.Black, su25, yy - 12)
                                xx6 = su25 + 15 + 5
                                su25 = su25 + 15 + 2 : su27 = 6
                                su29 = 2 '＝をずらす用の変数
                            Else
                                If xx3.Substring(s, 1) = "Æ" Then '連立の大きなカッコのとき
                                    g4.DrawString("+", fnt, Brushes.Black, su25, yy - 14)
                                    g4.DrawString("-", fnt, Brushes.Black, su25, yy - 4)
                                    su25 = su25 + 14

                                Else
                                    g4.DrawString(xx3.Substring(s, 1), fnt, Brushes.Black, su25, yy - 12)
                                    su25 = su25 + 14

                                End If

                                ' After a √, each + or - overwrites su28 with that sign's left
                                ' edge plus 5, so the last sign wins.
                                If su27 = 6 Then '√のあとのマイナスがあった場合その先頭の位置を出す
                                    If xx3.Substring(s, 1) = "+" Or xx3.Substring(s, 1) = "-" Then
                                        su28 = su25 + 5 - 14
                                    End If
                                End If
                            End If

                        Next
                        ' The radical bar at yy - 11 stops at su28 when a sign followed the √.
                        ' Otherwise it ends 5 px past the last numerator character.
                        If su27 = 6 Then
                            xx5 = su25 + 5
                            If xx5 > su28 And su28 > 0 Then
                                g4.DrawLine(pen1b, xx6, yy - 11, su28, yy - 11)
                            Else
                                g4.DrawLine(pen1b, xx6, yy - 11, xx5, yy - 11)

                            End If
                        End If
                        ' The denominator is centred with su22 plus su29. A denominator of "x"
                        ' uses fntcc and is raised 5 px.
                        If xx4 = "x" Then
                            g4.DrawString(xx4.ToString, fntcc, Brushes.Black, xx + x3 + 5 + su22 + su29, 23 + yy - 12 - 5)
                        Else
                            g4.DrawString(xx4.ToString, fnt, Brushes.Black, xx + x3 + 5 + su22 + su29, 23 + yy - 12)
                        End If

                        ' The bar is sized from the numerator: len * 13 + 5 + su27 + 2. For
                        ' "#12/5#", su22 = 7 and su23 = 31, the bar is 33 px long, x3 advances 43
                        ' and x4 advances 3.
                        su23 = xx3.ToString.Length * 13 + 5
                        g4.DrawLine(pen1b, xx + x3 + 5, 25 + yy - 12, xx + x3 + su23 + 7 + su27, 25 + yy - 12)
                        x3 += su23 + 7 + 5 + su27
                        x4 += xx3.ToString.Length + 1
                    End If
                End If
            Else
                ' Any other character is drawn in fnt. If Length equals LenB, it advances 14 px
                ' and 1 unit. Otherwise it takes 2 units and 28 px, except "°", which takes 12 px.
                g4.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x3, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    x3 += 14
                    x4 += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        x3 += 12
                    Else
                        x3 += 28
                    End If
                    x4 += 2
                End If

            End If
            ' The limit is tested only after a whole character or span has been drawn, so a span
            ' is never split and a row can run past the limit by that span's width.
            If x4 >= su * 2 Or x3 > 27 * su Then
                ' Mid(st, 2, 1) is the character after the current one. Punctuation there is drawn
                ' at the end of this row instead of opening the next one. The appended space keeps
                ' the length, and this Remove drops the current character so the Remove at the
                ' loop's end drops the punctuation.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g4.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + x3, yy)
                    st = st + " " : st = st.Remove(0, 1)
                End If
                ' The next row starts 40 px lower, and the cursor and unit count start again from
                ' zero.
                su2 = x3 : x4 = 0 : yy = yy + y5 : x3 = 0
            End If
            ' Drops the character, or closing marker, handled in this pass.
            st = st.Remove(0, 1)
        Next i
    End Sub

    ''' <summary>
    ''' Keeps gyou4's layout rules but draws on g instead of g4, so a change to either method must
    ''' be copied to the other for their output to match.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x3, x4 As Integer
        Dim y5 As Integer = 40
        yy = 12 + yy
        x3 = 0 : x4 = 0 '　＝が高いときに下に下げるための変数
        Dim su1, su2, su22, su23, su25, su27, su28, su29 As Integer '入力した分数の文字数を対照するための変数
        Dim xx3, xx32 As String
        Dim xx5, xx6 As Integer
        Dim xx4 As String
        ' As in gyou4, the pass count is fixed here. A span that uses k characters adds at least k
        ' spaces, so st keeps a character for every remaining pass.
        For i As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x3, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x3 += 22
                Else
                    x3 += 15
                End If
                x4 += 1
            ElseIf Strings.Left(st, 1) = "~" Then '内接四角形
                g.DrawString("3", fntt, Brushes.Black, xx + x3 + 3, yy)
                x3 += 12
                x4 += 1
            ElseIf Strings.Left(st, 1) = "&" Then '平方根
                st = st.Remove(0, 1) + "   " : su1 = st.IndexOf("&")
                xx3 = Strings.Left(st, su1)
                xx32 = ""
                For c As Integer = 1 To xx3.Length + 2
                    xx32 += " "
                Next
                st = st.Remove(0, su1) + xx32
                g.DrawString("√", fnt, Brushes.Black, xx + x3 + 3, yy)
                g.DrawString(xx3, fnt, Brushes.Black, xx + x3 + 3 + 19, yy)
                ' The width of 16 px per radicand character plus 24 px for the √ matches the bar
                ' drawn next. A one-character radicand advances 40 px.
                x3 += xx3.Length * 16 + 24
                x4 += xx3.Length + 1
                g.DrawLine(pen1b, xx + x3 - xx3.Length * 16, yy + 1, xx + x3, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   " : su1 = st.IndexOf("@")
                xx3 = Strings.Left(st, su1)
                xx32 = ""
                For c As Integer = 1 To xx3.Length + 2
                    xx32 += " "
                Next
                st = st.Remove(0, su1) + xx32
                g.DrawString(xx3, fnt, Brushes.Black, xx + x3 + 3, yy)
                x3 += xx3.Length * 16
                x4 += xx3.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   " : su1 = st.IndexOf("¢")
                xx3 = Strings.Left(st, su1)
                xx32 = ""
                For c As Integer = 1 To xx3.Length + 2
                    xx32 += " "
                Next
                st = st.Remove(0, su1) + xx32
                g.DrawString(xx3, fnt, Brushes.Black, xx + x3 + 3, yy)
                x3 += xx3.Length * 16
                x4 += xx3.Length
                ' Only a 2-character span gets the narrow 24 px arc. Spans of 1 character or of 3
                ' or more share the 40 px arc.
                If xx3.Length = 2 Then
                    g.DrawArc(pen1b, xx + x3 - xx3.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    g.DrawArc(pen1b, xx + x3 - xx3.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If

            ElseIf Strings.Left(st, 1) = "£" Then

                st = st.Remove(0, 1) + "   " : su1 = st.IndexOf("£")
                xx3 = Strings.Left(st, su1)
                xx32 = ""
                For c As Integer = 1 To xx3.Length + 2
                    xx32 += " "
                Next
                st = st.Remove(0, su1) + xx32
                g.DrawString(xx3, fnti, Brushes.Black, xx + x3 + 3, yy)
                ' The 14 px and 32 px rates match the ones used for single characters in the final
                ' Else branch, with a span character counted as wide taking 32 px instead of 28.
                If xx3.Length = LenB(xx3) Then
                    x3 += xx3.Length * 14
                    x4 += xx3.Length
                Else
                    x3 += (LenB(xx3) - xx3.Length) * 32 + (xx3.Length - (LenB(xx3) - xx3.Length)) * 14
                    x4 += (LenB(xx3) - xx3.Length) + (xx3.Length - (LenB(xx3) - xx3.Length)) / 2
                End If

            ElseIf Strings.Left(st, 1) = "Æ" Then '連立のとき
                g.DrawString("+", fnt, Brushes.Black, xx + x3 + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + x3 + 3, yy + 8)
                x3 += 17 : x4 += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + x3 + 3, yy)
                x3 += 12
                x4 += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' Same #numerator/denominator# rules as gyou4: padding grows with the fraction, and a
                ' missing "/" or "#" throws.
                st = st.Remove(0, 1) + " " : su1 = st.IndexOf("/")
                xx3 = Strings.Left(st, su1)
                st = st.Remove(0, su1 + 1) + "   　  " : su1 = st.IndexOf("#")
                ' The two padding strings together with Space(len(num) + len(den)) cover the
                ' len(num) + len(den) + 3 characters that a fraction uses.
                xx4 = Strings.Left(st, su1) : st = st.Remove(0, su1) + "    　 " + Space(xx3.Length + xx4.Length)
                If xx3 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + x3, yy)
                    x3 += 15 : x4 += 1
                ElseIf xx4 = "1" Then
                    g.DrawString(xx3, fnt, Brushes.Black, xx + x3, yy)
                    x3 += xx3.Length * 15 : x4 += xx3.ToString.Length
                Else
                    If xx3.ToString.Length < xx4.ToString.Length Then
                        su22 = (xx4.ToString.Length - xx3.ToString.Length) * 7
                        If xx3 = "x" Then
                            g.DrawString(xx3.ToString, fnt, Brushes.Black, xx + x3 + 5 + su22, yy - 12 - 5)
                        Else
                            g.DrawString(xx3.ToString, fnt, Brushes.Black, xx + x3 + 5 + su22, yy - 12)
                        End If
                        g.DrawString(xx4.ToString, fnt, Brushes.Black, xx + x3 + 5, 23 + yy - 12)
                        su23 = xx4.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + x3 + 5, 25 + yy - 12, xx + x3 + su23 + 7, 25 + yy - 12)
                        x3 += su23 + 7 + 5
                        x4 += (xx4.ToString.Length + 1)
                    Else
                        su22 = (xx3.ToString.Length - xx4.ToString.Length) * 7
                        su25 = xx + x3 + 5 : su27 = 0 : xx6 = 0 : xx5 = 0 : su29 = 0 : su28 = 0
                        For s As Integer = 0 To xx3.Length - 1

                            ' Only a √ inside a numerator at least as long as its denominator is
                            ' handled here. A shorter numerator is drawn in one call, with no
                            ' radical bar.
                            If xx3.Substring(s, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, su25, yy - 12)
                                xx6 = su25 + 15 + 5
                                su25 = su25 + 15 + 2 : su27 = 6
                                su29 = 2 '＝をずらす用の変数
                            Else
                                If xx3.Substring(s, 1) = "Æ" Then '連立の大きなカッコのとき
                                    g.DrawString("+", fnt, Brushes.Black, su25, yy - 14)
                                    g.DrawString("-", fnt, Brushes.Black, su25, yy - 4)
                                    su25 = su25 + 14

                                Else
                                    g.DrawString(xx3.Substring(s, 1), fnt, Brushes.Black, su25, yy - 12)
                                    su25 = su25 + 14

                                End If

                                ' su28 stays 0 unless a sign follows the √, and the test before
                                ' the line draw relies on that 0 to fall back to the full-width
                                ' bar.
                                If su27 = 6 Then '√のあとのマイナスがあった場合その先頭の位置を出す
                                    If xx3.Substring(s, 1) = "+" Or xx3.Substring(s, 1) = "-" Then
                                        su28 = su25 + 5 - 14
                                    End If
                                End If
                            End If

                        Next
                        ' xx5 is always greater than any su28 recorded, so the bar's end is chosen
                        ' only by whether a sign followed the √.
                        If su27 = 6 Then
                            xx5 = su25 + 5
                            If xx5 > su28 And su28 > 0 Then
                                g.DrawLine(pen1b, xx6, yy - 11, su28, yy - 11)
                            Else
                                g.DrawLine(pen1b, xx6, yy - 11, xx5, yy - 11)

                            End If
                        End If

                        If xx4 = "x" Then
                            g.DrawString(xx4.ToString, fntcc, Brushes.Black, xx + x3 + 5 + su22 + su29, 23 + yy - 12 - 5)
                        Else
                            g.DrawString(xx4.ToString, fnt, Brushes.Black, xx + x3 + 5 + su22 + su29, 23 + yy - 12)
                        End If

                        ' With a √, the bar gains su27 = 6 px. A numerator "√2" is 2 characters
                        ' long, giving a bar of 26 + 6 + 2 = 34 px and an advance of 49.
                        su23 = xx3.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + x3 + 5, 25 + yy - 12, xx + x3 + su23 + 7 + su27, 25 + yy - 12)
                        x3 += su23 + 7 + 5 + su27
                        x4 += xx3.ToString.Length + 1
                    End If
                End If
            Else
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x3, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    x3 += 14
                    x4 += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        x3 += 12
                    Else
                        x3 += 28
                    End If
                    x4 += 2
                End If

            End If
            ' x4 is reset here but the bound on i is not, so wrapping does not change how many
            ' passes remain.
            If x4 >= su * 2 Or x3 > 27 * su Then
                ' The checked marks are the four listed, both narrow and full-width. Any other
                ' character after a break starts the next row.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + x3, yy)
                    st = st + " " : st = st.Remove(0, 1)
                End If
                su2 = x3 : x4 = 0 : yy = yy + y5 : x3 = 0
            End If
            ' Removing exactly one character per pass is what lets the padding arithmetic above
            ' line up with the fixed pass count.
            st = st.Remove(0, 1)
        Next i
    End Sub
End Class
