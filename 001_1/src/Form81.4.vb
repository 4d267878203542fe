' Draws math written in a small markup language as text and lines, wrapping it into rows, and
' finds the foot of a perpendicular, which it can also draw. The two text routines share one loop.
' It runs once per character of the starting string, looks only at the first character of st, and
' draws that character or the construct it opens. It then advances the pixel offset i and the
' column count z, and strips one character. Constructs that span several characters cut their body
' out of st and append spaces, so later passes fall on blanks instead of running past the end.
' gyou2pg and gyou23 differ in drawing target and in a few per-construct details.
Partial Public Class Form81
    Inherits Form

    Sub gyou2pg(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        '数式表示   ①xx,yy開始座標  ②stは表示文字(^は右上2,~は右上3，#は分数)　　③ suは表示字数(全角半角問わず)
        Dim x1, x2, x3, x4, i, z As Integer  ' iは表示位置
        Dim gyoukan As Integer = 40 '行の間隔
        yy = 12 + yy 'y座標は12下げる
        i = 0
        z = 0 ' 各行の要素数カウント
        Dim bunsu1, bunsu2 As String
        Dim pai, pai30, bunsu0, jj, kk, ll, mm, nn, pp As Integer 'paiは中央寄せのずれ,pai30とbunsu0は分数の線の長さ、jj,kk,ll,mm,nn,ppは√の位置
        Dim v As Integer
        ' The bound is fixed at the starting length. A plain pass removes exactly one character,
        ' and the multi-character branches append spaces to make up for the extra characters they
        ' remove.
        For v = 1 To st.Length
            ' Lowercase letters use fntcc raised 6 px, step 22 px for m and w and 15 px for the
            ' others, and count as one column.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then '小文字アルファベット
                pg.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i, yy - 6)
                    If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                        i += 22
                    Else
                        i += 15
                    End If
                z += 1

            ElseIf Strings.Left(st, 1) = "~" Then '右上3
                pg.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy)
                i += 12
                z += 1
            ElseIf Strings.Left(st, 1) = "&" Then 'ルートは開始と次の&の直前までで完結．これで一項目にする
                ' Trace "&ab&c": the closing & is found at index 2, so bunsu1 is "ab". st is cut
                ' to start at that &, which the Remove at the end of the pass drops, and length+2
                ' spaces are appended.
                st = st.Remove(0, 1) & "   "
                x1 = st.IndexOf("&") '次の&の手前の位置
                bunsu1 = Strings.Left(st, x1)
                bunsu2 = ""
                Dim q As Integer
                For q = 1 To (bunsu1.Length + 2)
                    bunsu2 += " "
                Next q
                st = st.Remove(0, x1) & bunsu2
                pg.DrawString("√", fnt, Brushes.Black, xx + i + 3, yy)
                pg.DrawString(bunsu1, fnt, Brushes.Black, xx + i + 3 + 19, yy)
                ' The root sign adds 24 px and each body character 16 px. The overline is then
                ' measured back from the new offset, so it ends where the next item starts.
                i += (bunsu1.Length * 16 + 24) '√の後ろを詰めた．
                z += (bunsu1.Length + 1)
                pg.DrawLine(pen1b, xx + i - bunsu1.Length * 16, yy + 1, xx + i, yy + 1) '√のあとを詰めた．

            ElseIf Strings.Left(st, 1) = "@" Then '標準で折り返し　@@でくくる
                st = st.Remove(0, 1) & "   "
                x1 = st.IndexOf("@") '次の@の手前の位置
                bunsu1 = Strings.Left(st, x1)
                bunsu2 = ""
                Dim q As Integer
                For q = 1 To (bunsu1.Length + 2)
                    bunsu2 += " "
                Next q
                st = st.Remove(0, x1) & bunsu2
                ' The body is drawn as one string, so wrapping is checked only after the whole
                ' group.
                pg.DrawString(bunsu1, fnt, Brushes.Black, xx + i + 3, yy)
                i += (bunsu1.Length * 16)
                z += (bunsu1.Length)

            ElseIf Strings.Left(st, 1) = "¢" Then '半径付き中心角．2，3でもOK 標準で折り返し　¢¢でくくる
                st = st.Remove(0, 1) & "   "
                x1 = st.IndexOf("¢") '次の¢の手前の位置
                bunsu1 = Strings.Left(st, x1)
                bunsu2 = ""
                Dim q As Integer
                For q = 1 To (bunsu1.Length + 2)
                    bunsu2 += " "
                Next q
                st = st.Remove(0, x1) & bunsu2
                pg.DrawString(bunsu1, fnt, Brushes.Black, xx + i + 3, yy)
                i += (bunsu1.Length * 16)
                z += (bunsu1.Length)
                ' Start 185 and sweep 170 give the upper part of an ellipse, placing the arc over
                ' the text. Example for a two-character body starting at S = xx + old i: i grows
                ' by 32, and the arc starts at S + 32 − 16 − 8 = S + 8 and is 24 px wide. Bodies
                ' of any other length get a 40 px arc.
                If bunsu1.Length = 2 Then
                    pg.DrawArc(pen1b, xx + i - bunsu1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    pg.DrawArc(pen1b, xx + i - bunsu1.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then '£で囲う
                st = st.Remove(0, 1) & "   "
                x1 = st.IndexOf("£") '次の£の手前の位置
                bunsu1 = Strings.Left(st, x1)
                bunsu2 = ""
                Dim q As Integer
                For q = 1 To (bunsu1.Length + 2)
                    bunsu2 += " "
                Next q
                st = st.Remove(0, x1) & bunsu2
                pg.DrawString(bunsu1, fnti, Brushes.Black, xx + i + 3, yy)
                ' The code takes k = LenB − Length as the count of wide characters. Wide
                ' characters step 32 px and the others 14 px. The column count k + (Length − k) /
                ' 2 is a Double, rounded into the Integer z.
                If bunsu1.Length = LenB(bunsu1) Then
                    i += (bunsu1.Length * 14)
                    z += (bunsu1.Length)
                Else
                    i += (LenB(bunsu1) - bunsu1.Length) * 32 + (bunsu1.Length - (LenB(bunsu1) - bunsu1.Length)) * 14
                    z += (LenB(bunsu1) - bunsu1.Length) + (bunsu1.Length - (LenB(bunsu1) - bunsu1.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then '±符号
                ' A raised plus and a lowered minus at the same x stack into ±.
                pg.DrawString("+", fnt, Brushes.Black, xx + i + 3, yy - 2)
                pg.DrawString("-", fnt, Brushes.Black, xx + i + 3, yy + 8)
                i += 17
                z += 1

            ElseIf Strings.Left(st, 1) = "^" Then
                pg.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy) '小1ずらし
                i += 12
                z += 1
            ElseIf Strings.Left(st, 1) = "#" Then '分数　#分子/分母#
                ' Parsing "#1/2#c": IndexOf("/") gives 1, so bunsu1 is "1"; after the slash is
                ' cut, IndexOf("#") gives 1, so bunsu2 is "2". st is left starting at the closing
                ' #, and the appended blanks cover the passes the fraction's characters would have
                ' used.
                st = st.Remove(0, 1) & " "
                x1 = st.IndexOf("/") '次の/までの文字数
                bunsu1 = Strings.Left(st, x1)
                st = st.Remove(0, x1 + 1) & "   　  "
                x2 = st.IndexOf("#") '次の#までの文字数
                bunsu2 = Strings.Left(st, x2)
                st = st.Remove(0, x2) & "    　 " & Space(bunsu1.Length + bunsu2.Length)
                ' A numerator of 0, or a denominator of 1, is drawn inline on one row instead of
                ' stacked.
                If bunsu1 = "0" Then
                    pg.DrawString("0", fnt, Brushes.Black, xx + i, yy)
                    i += 15
                    z += 1
                ElseIf bunsu2 = "1" Then
                    pg.DrawString(bunsu1, fnt, Brushes.Black, xx + i, yy)
                    i += bunsu1.Length * 15
                    z += bunsu1.ToString.Length
                Else
                    ' The shorter numerator shifts right 7 px per missing character to centre it,
                    ' and the bar follows the denominator. Example "#1/12#": pai = 7 and pai30 =
                    ' 31, so the bar runs from xx+i+5 to xx+i+38 and i grows by 43.
                    If bunsu1.ToString.Length < bunsu2.ToString.Length Then 'x1<x2の場合
                        pai = (bunsu2.ToString.Length - bunsu1.ToString.Length) * 7 'x1を真ん中寄せにするためのスペース作り
                        If bunsu1 = "x" Then
                            pg.DrawString(bunsu1.ToString, fntcc, Brushes.Black, xx + i + 5 + pai, yy - 12 - 5) '分子をx2幅に真ん中寄せにして表示
                        Else
                            pg.DrawString(bunsu1.ToString, fnt, Brushes.Black, xx + i + 5 + pai, yy - 12) '分子をx2幅に真ん中寄せにして表示
                        End If
                        pg.DrawString(bunsu2.ToString, fnt, Brushes.Black, xx + i + 5, 23 + yy - 12) '分母
                        pai30 = bunsu2.ToString.Length * 13 + 5
                        '↓分数の線
                        pg.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + pai30 + 7, 25 + yy - 12)
                        i += (pai30 + 7 + 5) '＃の後ろは7ずらして空白追加
                        z += (bunsu2.ToString.Length + 1)
                    Else 'x1>=x2のとき
                        ' The numerator is drawn one character at a time, 14 px apart, so that a √
                        ' or Æ inside it can be handled. The denominator shifts right by pai to
                        ' centre it.
                        pai = (bunsu1.ToString.Length - bunsu2.ToString.Length) * 7
                        jj = xx + i + 5
                        kk = 0
                        ll = 0 '√とか2重分数のとき分母の次を　+5とずらす
                        nn = 0
                        pp = 0
                        mm = 0 '√とか2重分数のとき分母の次を　+5とずらす
                        '分子歩行ループ入口
                        For x3 = 0 To bunsu1.Length - 1
                            ' A √ sets kk = 6, which lengthens the bar and the advance, and pp =
                            ' 2, which nudges the denominator. It also sets ll, where the overline
                            ' starts.
                            If bunsu1.Substring(x3, 1) = "√" Then
                                pg.DrawString("√", fnt, Brushes.Black, jj, yy - 12)
                                ll = jj + 15 + 5
                                jj = jj + 15 + 2
                                kk = 6
                                pp = 2
                            Else
                                If bunsu1.Substring(x3, 1) = "Æ" Then
                                    pg.DrawString("+", fnt, Brushes.Black, jj, yy - 14)
                                    pg.DrawString("-", fnt, Brushes.Black, jj, yy - 4)
                                    jj = jj + 14
                                Else
                                    pg.DrawString(bunsu1.Substring(x3, 1), fnt, Brushes.Black, jj, yy - 12)
                                    jj = jj + 14
                                End If
                                ' After a √, each + or − stores in mm a point 5 px into that sign,
                                ' and a later sign overwrites an earlier one.
                                If kk = 6 Then
                                    If bunsu1.Substring(x3, 1) = "+" Or bunsu1.Substring(x3, 1) = "-" Then
                                        mm = jj + 5 - 14
                                    End If
                                End If
                            End If
                        Next x3
                        ' Trace the numerator "√3+1" starting at X: ll = X+20, the + sets mm =
                        ' X+36, and jj ends at X+59, so nn = X+64. The overline therefore runs
                        ' from X+20 to X+36 and covers only √3. With no sign after the √, mm stays
                        ' 0 and the line runs to nn.
                        If kk = 6 Then '√の上の線
                            nn = jj + 5
                            If nn > mm And mm > 0 Then
                                pg.DrawLine(pen1b, ll, yy - 11, mm, yy - 11)
                            Else
                                pg.DrawLine(pen1b, ll, yy - 11, nn, yy - 11)
                            End If
                        End If
                        '分子歩行ループ終わり
                        pg.DrawString(bunsu2.ToString, fnt, Brushes.Black, xx + i + 5 + pai + pp, 23 + yy - 12) '分母 分子書きでカウントされている分を足す
                        ' "#1/2#" gives a bar length of 18, drawn from xx+i+5 to xx+i+25; i then
                        ' grows by 30 and z by 2.
                        bunsu0 = bunsu1.ToString.Length * 13 + 5 '分数の線の長さ
                        '↓分数の線
                        pg.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + bunsu0 + 7 + kk, 25 + yy - 12) '分子歩行ループでカウントされている分だけ伸ばす
                        i += (bunsu0 + 7 + 5 + kk)
                        z += (bunsu1.ToString.Length + 1)
                    End If
                End If   '＃の処理終わり
            Else '何もない場合（通常）
                ' A character whose LenB equals its length counts as one column and steps 14 px.
                ' Any other counts as two columns and steps 28 px, except ° at 12 px.
                pg.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    i += 14
                    z += 1 '半角
                Else
                    If Strings.Left(st, 1) = "°" Then
                        i += 12
                    Else
                        i += 28
                    End If
                    z += 2 '全角は2
                End If


            End If
            ' With su = 10, the row breaks at 20 columns or once the offset passes 270 px, and the
            ' next row starts again at xx, 40 px lower.
            If z >= (su * 2) Or i > 27 * su Then
                ' A period or comma that comes next is drawn at the end of the closing row.
                ' Appending a space and removing the current character puts the punctuation first,
                ' so the end-of-pass Remove drops it and the length stays balanced.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    pg.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                x4 = i
                z = 0
                yy += gyoukan
                i = 0
            End If
            ' This drops the character just handled, or the closing marker a construct left at the
            ' front.
            st = st.Remove(0, 1)
        Next v
    End Sub

    ''' <summary>
    ''' This routine uses the same markup and wrapping but draws on g3. A denominator of exactly "x"
    ''' also gets fntcc raised 5 px. The ¢ arc is always 24 px wide. There is no £ branch, so £ is
    ''' drawn as an ordinary character.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        '数式表示   ①xx,yy開始座標  ②stは表示文字(^は右上2,~は右上3，#は分数)　　③ suは表示字数(全角半角問わず)
        Dim x1, x2, x3, x4, i, z As Integer  ' iは表示位置
        Dim gyoukan As Integer = 40 '行の間隔
        yy = 12 + yy 'y座標は12下げる
        i = 0
        z = 0 ' 各行の要素数カウント
        Dim bunsu1, bunsu2 As String
        Dim pai, pai30, bunsu0, jj, kk, ll, mm, nn, pp As Integer 'paiは中央寄せのずれ,pai30とbunsu0は分数の線の長さ、jj,kk,ll,mm,nn,ppは√の位置
        Dim v As Integer
        For v = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then '小文字アルファベット
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    i += 22
                Else
                    i += 15
                End If
                z += 1

            ElseIf Strings.Left(st, 1) = "~" Then '右上3
                g3.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy)
                i += 12
                z += 1
            ElseIf Strings.Left(st, 1) = "&" Then 'ルートは開始と次の&の直前までで完結．これで一項目にする
                st = st.Remove(0, 1) & "   "
                x1 = st.IndexOf("&") '次の&の手前の位置
                bunsu1 = Strings.Left(st, x1)
                bunsu2 = ""
                Dim q As Integer
                For q = 1 To (bunsu1.Length + 2)
                    bunsu2 += " "
                Next q
                st = st.Remove(0, x1) & bunsu2
                g3.DrawString("√", fnt, Brushes.Black, xx + i + 3, yy)
                g3.DrawString(bunsu1, fnt, Brushes.Black, xx + i + 3 + 19, yy)
                i += (bunsu1.Length * 16 + 24) '√の後ろを詰めた．
                z += (bunsu1.Length + 1)
                g3.DrawLine(pen1b, xx + i - bunsu1.Length * 16, yy + 1, xx + i, yy + 1) '√のあとを詰めた．

            ElseIf Strings.Left(st, 1) = "@" Then '標準で折り返し　@@でくくる
                st = st.Remove(0, 1) & "   "
                x1 = st.IndexOf("@") '次の@の手前の位置
                bunsu1 = Strings.Left(st, x1)
                bunsu2 = ""
                Dim q As Integer
                For q = 1 To (bunsu1.Length + 2)
                    bunsu2 += " "
                Next q
                st = st.Remove(0, x1) & bunsu2
                g3.DrawString(bunsu1, fnt, Brushes.Black, xx + i + 3, yy)
                i += (bunsu1.Length * 16)
                z += (bunsu1.Length)

            ElseIf Strings.Left(st, 1) = "¢" Then '半径付き中心角．2，3でもOK 標準で折り返し　¢¢でくくる
                st = st.Remove(0, 1) & "   "
                x1 = st.IndexOf("¢") '次の¢の手前の位置
                bunsu1 = Strings.Left(st, x1)
                bunsu2 = ""
                Dim q As Integer
                For q = 1 To (bunsu1.Length + 2)
                    bunsu2 += " "
                Next q
                st = st.Remove(0, x1) & bunsu2
                g3.DrawString(bunsu1, fnt, Brushes.Black, xx + i + 3, yy)
                i += (bunsu1.Length * 16)
                z += (bunsu1.Length)
                ' The arc starts 8 × length − 8 px past the group's start, so for two characters
                ' it lands where gyou2pg puts it.
                g3.DrawArc(pen1b, xx + i - bunsu1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then '±符号
                g3.DrawString("+", fnt, Brushes.Black, xx + i + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + i + 3, yy + 8)
                i += 17
                z += 1

            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy) '小1ずらし
                i += 12
                z += 1
            ElseIf Strings.Left(st, 1) = "#" Then '分数　#分子/分母#
                st = st.Remove(0, 1) & " "
                x1 = st.IndexOf("/") '次の/までの文字数
                bunsu1 = Strings.Left(st, x1)
                st = st.Remove(0, x1 + 1) & "   　  "
                x2 = st.IndexOf("#") '次の#までの文字数
                bunsu2 = Strings.Left(st, x2)
                st = st.Remove(0, x2) & "    　 " & Space(bunsu1.Length + bunsu2.Length)
                If bunsu1 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + i, yy)
                    i += 15
                    z += 1
                ElseIf bunsu2 = "1" Then
                    g3.DrawString(bunsu1, fnt, Brushes.Black, xx + i, yy)
                    i += bunsu1.Length * 15
                    z += bunsu1.ToString.Length
                Else
                    If bunsu1.ToString.Length < bunsu2.ToString.Length Then 'x1<x2の場合
                        pai = (bunsu2.ToString.Length - bunsu1.ToString.Length) * 7 'x1を真ん中寄せにするためのスペース作り
                        If bunsu1 = "x" Then
                            g3.DrawString(bunsu1.ToString, fntcc, Brushes.Black, xx + i + 5 + pai, yy - 12 - 5) '分子をx2幅に真ん中寄せにして表示
                        Else
                            g3.DrawString(bunsu1.ToString, fnt, Brushes.Black, xx + i + 5 + pai, yy - 12) '分子をx2幅に真ん中寄せにして表示
                        End If
                        If bunsu2 = "x" Then
                            g3.DrawString(bunsu2.ToString, fntcc, Brushes.Black, xx + i + 5, 23 + yy - 12 - 5) '分母
                        Else
                            g3.DrawString(bunsu2.ToString, fnt, Brushes.Black, xx + i + 5, 23 + yy - 12) '分母
                        End If
                        pai30 = bunsu2.ToString.Length * 13 + 5
                        '↓分数の線
                        g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + pai30 + 7, 25 + yy - 12)
                        i += (pai30 + 7 + 5) '＃の後ろは7ずらして空白追加
                        z += (bunsu2.ToString.Length + 1)
                    Else 'x1>=x2のとき　xはy座標を-5してようやく真ん中に表示される
                        pai = (bunsu1.ToString.Length - bunsu2.ToString.Length) * 7
                        jj = xx + i + 5
                        kk = 0
                        ll = 0 '√とか2重分数のとき分母の次を　+5とずらす
                        nn = 0
                        pp = 0
                        mm = 0 '√とか2重分数のとき分母の次を　+5とずらす
                        '分子歩行ループ入口
                        For x3 = 0 To bunsu1.Length - 1
                            If bunsu1.Substring(x3, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, jj, yy - 12)
                                ll = jj + 15 + 5
                                jj = jj + 15 + 2
                                kk = 6
                                pp = 2
                            Else
                                If bunsu1.Substring(x3, 1) = "Æ" Then
                                    g3.DrawString("+", fnt, Brushes.Black, jj, yy - 14)
                                    g3.DrawString("-", fnt, Brushes.Black, jj, yy - 4)
                                    jj = jj + 14
                                Else
                                    g3.DrawString(bunsu1.Substring(x3, 1), fnt, Brushes.Black, jj, yy - 12)
                                    jj = jj + 14
                                End If
                                If kk = 6 Then
                                    If bunsu1.Substring(x3, 1) = "+" Or bunsu1.Substring(x3, 1) = "-" Then
                                        mm = jj + 5 - 14
                                    End If
                                End If
                            End If
                        Next x3
                        If kk = 6 Then '√の上の線
                            nn = jj + 5
                            If nn > mm And mm > 0 Then
                                g3.DrawLine(pen1b, ll, yy - 11, mm, yy - 11)
                            Else
                                g3.DrawLine(pen1b, ll, yy - 11, nn, yy - 11)
                            End If
                        End If
                        '分子歩行ループ終わり
                        If bunsu2 = "x" Then
                            g3.DrawString(bunsu2.ToString, fntcc, Brushes.Black, xx + i + 5 + pai + pp, 23 + yy - 12 - 5) '分母 分子書きでカウントされている分を足す
                        Else
                            g3.DrawString(bunsu2.ToString, fnt, Brushes.Black, xx + i + 5 + pai + pp, 23 + yy - 12) '分母 分子書きでカウントされている分を足す
                        End If
                        bunsu0 = bunsu1.ToString.Length * 13 + 5 '分数の線の長さ
                        '↓分数の線
                        g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + bunsu0 + 7 + kk, 25 + yy - 12) '分子歩行ループでカウントされている分だけ伸ばす
                        i += (bunsu0 + 7 + 5 + kk)
                        z += (bunsu1.ToString.Length + 1)
                    End If
                End If   '＃の処理終わり
            Else '何もない場合（通常）
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    i += 14
                    z += 1 '半角
                Else
                    If Strings.Left(st, 1) = "°" Then
                        i += 12
                    Else
                        i += 28
                    End If
                    z += 2 '全角は2
                End If


            End If
            If z >= (su * 2) Or i > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                x4 = i
                z = 0
                yy += gyoukan
                i = 0
            End If
            st = st.Remove(0, 1)
        Next v
    End Sub

    ''' <summary>
    ''' The foot is B + t(A − B), with t = ((C − B)·(A − B)) / |A − B|², expanded for x. A and B
    ''' must differ, or fc is zero. Only slots 1 and 2 of the result are filled.
    ''' </summary>
    Function twoone(ax As Integer, ay As Integer, bx As Integer, by As Integer, cx As Integer, cy As Integer, kaku As Integer) As Integer() '点(ax,ay),(bx,by)を通る直線に点(cx,cy)から下ろした垂線の足を求める
        Dim fc, fb As Integer
        Dim tb(2) As Integer 'tbは戻り値
        ' ^ works in Double, so fc, fb and tb(1) are rounded into Integer. Example A(0,0),
        ' B(10,0), C(3,5): fc = 100, fb = 300, and the foot is (3,0).
        fc = (ay - by) ^ 2 + (ax - bx) ^ 2
        fb = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx
        tb(1) = fb / fc
        ' On a vertical line the slope would divide by zero, so y is simply cy.
        If ax = bx Then tb(2) = cy Else tb(2) = (ay - by) * (tb(1) - bx) / (ax - bx) + by
        Dim angle As Single
        Dim back, x, y, bx2, by2, ax2, ay2 As Integer
        ' kaku 0 only computes the foot, and 1 draws the perpendicular with pen2b. Cases 2 and 3
        ' also draw a right-angle mark, one on each side.
        Select Case kaku 'kakuで垂線と直角記号の描き方を選ぶ
            Case 0
            Case 1 '(cx,cy)と(tb(1),tb(2))を結ぶ
                g.DrawLine(pen2b, cx, cy, tb(1), tb(2))
            Case 2 '垂線と直角記号(+90度側)
                g.DrawLine(pen2b, cx, cy, tb(1), tb(2))
                ' angle points from the foot toward C. The mark is two sides of a 20 px square:
                ' (bx2,by2) lies along the perpendicular, (x,y) lies along AB after turning +90°,
                ' and both join (ax2,ay2), the diagonal corner at 20 × 1.41 px.
                angle = Math.Atan2(cy - tb(2), cx - tb(1)) / Math.PI * 180 '2点の角度を求める
                back = 20
                bx2 = tb(1) + (back * Math.Cos(angle / 180 * Math.PI))
                by2 = tb(2) + (back * Math.Sin(angle / 180 * Math.PI))
                x = (back * Math.Cos(((90 + angle) / 180 * Math.PI)))
                y = (back * Math.Sin(((90 + angle) / 180 * Math.PI)))
                x = tb(1) + x
                y = tb(2) + y
                ax2 = (back * 1.41 * Math.Cos(((angle + 45) / 180 * Math.PI)))
                ay2 = (back * 1.41 * Math.Sin(((angle + 45) / 180 * Math.PI)))
                ax2 = tb(1) + ax2
                ay2 = tb(2) + ay2
                g.DrawLine(pen1b, bx2, by2, ax2, ay2)
                g.DrawLine(pen1b, x, y, ax2, ay2)
            Case 3 '垂線と直角記号(-90度側)
                g.DrawLine(pen2b, cx, cy, tb(1), tb(2))
                angle = Math.Atan2(cy - tb(2), cx - tb(1)) / Math.PI * 180 '2点の角度を求める
                back = 20
                bx2 = tb(1) + (back * Math.Cos(angle / 180 * Math.PI))
                by2 = tb(2) + (back * Math.Sin(angle / 180 * Math.PI))
                ' Turning −90° and −45° mirrors the mark to the other side.
                x = (back * Math.Cos(((-90 + angle) / 180 * Math.PI)))
                y = (back * Math.Sin(((-90 + angle) / 180 * Math.PI)))
                x = tb(1) + x
                y = tb(2) + y
                ax2 = (back * 1.41 * Math.Cos(((angle - 45) / 180 * Math.PI)))
                ay2 = (back * 1.41 * Math.Sin(((angle - 45) / 180 * Math.PI)))
                ax2 = tb(1) + ax2
                ay2 = tb(2) + ay2
                g.DrawLine(pen1b, bx2, by2, ax2, ay2)
                g.DrawLine(pen1b, x, y, ax2, ay2)
        End Select
        Return tb
    End Function
End Class
