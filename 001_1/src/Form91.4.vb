' Lays out one string of text with inline math markup onto a drawing surface, and finds the foot
' of a perpendicular from a point to a line, optionally drawing it. gyou2pg draws to pg and gyou23
' draws to g3, using the form's fonts (fnt, fntcc, fntt, fnti) and pens. Both walk the string one
' leading character at a time and keep a pixel offset rx2 and a width count m, wrapping to a new
' 40-pixel line when either passes the limit set by su. twoone draws to g and returns the foot
' point as elements 1 and 2 of a three-element array.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class Form91
    Inherits System.Windows.Forms.Form

    '↓@2つめの文字が句点の場合、1行増やす
    Sub gyou2pg(xx As Integer, yy As Integer, st As String, su As Integer)
        ' syo is the line pitch: each wrap adds it to yy, so lines sit 40 pixels apart.
        Dim syo As Integer = 40
        ' rx2 is the pixel offset from xx on the current line; m counts width units, with narrow
        ' glyphs as 1 and wide glyphs as 2, and both reset on each wrap.
        Dim rx2, n, m As Integer
        Dim w, y, x, k, t, s, p, z As Integer
        ' Every glyph is placed relative to this shifted baseline; fractions reach 12 above it and
        ' raised lowercase letters reach 6 above it.
        yy = 12 + yy
        rx2 = 0
        m = 0
        ' The iteration count is fixed by the starting length, and each pass removes one leading
        ' character at the end of the loop. Branches that use up a whole marked group at once
        ' append spaces so st still has a character to remove on every later pass. Those trailing
        ' spaces are drawn and counted like text, so they can also trigger a wrap.
        For i = 1 To st.Length
            ' Lowercase letters use fntcc and are raised 6 pixels; m and w advance 22 pixels,
            ' other letters 15.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                pg.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + rx2, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then rx2 = rx2 + 22 Else rx2 = rx2 + 15
                m = m + 1

                'Rem 記号や特殊文字
            ElseIf Strings.Left(st, 1) = "~" Then
                '大勉強で右上に小さい３を表示
                pg.DrawString("3", fntt, Brushes.Black, xx + rx2 + 3, yy)
                rx2 = rx2 + 12
                m = m + 1

            ElseIf Strings.Left(st, 1) = "&" Then
                '根号の記号の場合(ルートの後ろに係数がついていても対応)
                'stの最後に空白を追加する
                st = st.Remove(0, 1) + "   "

                '&の最後を取得(例:20+3 / 5の{20+3}部分を取得
                n = st.IndexOf("&")

                '20+3を取得
                Dim st2 As String = Strings.Left(st, n)

                '係数
                Dim st5 As String = ""

                For j = 1 To st2.Length + 2
                    st5 = st5 & " "
                Next

                '&の部分まで取り除く
                st = st.Remove(0, n) + st5

                '「√」を描く
                pg.DrawString("√", fnt, Brushes.Black, xx + rx2 + 3, yy)

                pg.DrawString(st2, fnt, Brushes.Black, xx + rx2 + 3 + 19, yy)

                ' The advance covers the root sign (24) plus 16 per radicand character; "20+3"
                ' gives 88.
                rx2 = rx2 + st2.Length * 16 + 24

                m = m + st2.Length + 1

                ' The overline spans the last st2.Length*16 pixels of the advance, which begin 2
                ' pixels before the radicand text at offset 22.
                pg.DrawLine(pen1b, xx + rx2 - st2.Length * 16, yy + 1, xx + rx2, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                'カッコを中央寄せにする
                'stの最後に空白を追加する
                st = st.Remove(0, 1) + "   "

                ' @...@ draws the enclosed text as one string and advances 16 pixels per
                ' character.
                n = st.IndexOf("@")

                Dim st2 As String = Strings.Left(st, n)

                Dim st5 As String = ""

                For j = 1 To st2.Length + 2
                    st5 = st5 & " "
                Next

                st = st.Remove(0, n) + st5

                pg.DrawString(st2, fnt, Brushes.Black, xx + rx2 + 3, yy)

                rx2 = rx2 + st2.Length * 16

                m = m + st2.Length

            ElseIf Strings.Left(st, 1) = "¢" Then
                'カッコを中央寄せにする場合、上に線を追加する↓‾
                'stの最後に空白を追加する
                st = st.Remove(0, 1) + "   "

                ' ¢...¢ works like @...@ but adds an arc above the text.
                n = st.IndexOf("¢")

                Dim st2 As String = Strings.Left(st, n)

                Dim st5 As String = ""

                For j = 1 To st2.Length + 2
                    st5 = st5 & " "
                Next

                st = st.Remove(0, n) + st5

                pg.DrawString(st2, fnt, Brushes.Black, xx + rx2 + 3, yy)

                rx2 = rx2 + st2.Length * 16

                m = m + st2.Length
                If st2.Length = 2 Then
                    ' The arc runs from 185° to 355°, which in GDI+ (clockwise from the x axis) is
                    ' the top half of the ellipse. For a two-character group it starts at old rx2
                    ' + 8, is 24 wide, and is centred over the pair; other lengths get a 40-wide
                    ' arc.
                    pg.DrawArc(pen1b, xx + rx2 - st2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    pg.DrawArc(pen1b, xx + rx2 - st2.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If

            ElseIf Strings.Left(st, 1) = "£" Then
                'カッコを中央寄せにする
                'stの最後に空白を追加する
                st = st.Remove(0, 1) + "   "

                ' £...£ draws the group in fnti, and its width depends on how LenB compares with
                ' the character count.
                n = st.IndexOf("£")

                Dim st2 As String = Strings.Left(st, n)

                Dim st5 As String = ""

                For j = 1 To st2.Length + 2
                    st5 = st5 & " "
                Next

                st = st.Remove(0, n) + st5

                pg.DrawString(st2, fnti, Brushes.Black, xx + rx2 + 3, yy)

                'LenBで文字数 - Lenで文字数 = 漢字の数
                If st2.Length = LenB(st2) Then
                    ' When LenB equals the length, every character is given 14 pixels.
                    rx2 = rx2 + st2.Length * 14
                    m = m + st2.Length
                Else
                    ' Otherwise LenB(st2) - Length characters are given 32 pixels each and the
                    ' rest 14. Example: length 3 with LenB 4 gives 1*32 + 2*14 = 60 pixels.
                    rx2 = rx2 + (LenB(st2) - st2.Length) * 32 + (st2.Length - (LenB(st2) - st2.Length)) * 14
                    ' The remaining characters count as half units, and CInt rounds a .5 result to
                    ' even. Example: m=0, length 4 and LenB 5 gives 0 + 1 + 1.5 = 2.5, which
                    ' becomes 2.
                    m = CInt(m + (LenB(st2) - st2.Length) + (st2.Length - (LenB(st2) - st2.Length)) / 2)
                End If

            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Æ stacks a plus over a minus, 10 pixels apart, in one 17-pixel cell.
                pg.DrawString("+", fnt, Brushes.Black, xx + rx2 + 3, yy - 2)
                pg.DrawString("-", fnt, Brushes.Black, xx + rx2 + 3, yy + 8)
                rx2 = rx2 + 17
                m = m + 1

            ElseIf Strings.Left(st, 1) = "^" Then
                '二乗の場合
                pg.DrawString("2", fntt, Brushes.Black, xx + rx2 + 3, yy)
                rx2 = rx2 + 12
                m = m + 1

            ElseIf Strings.Left(st, 1) = "#" Then
                'stの最後に空白を追加する
                st = st.Remove(0, 1) + " "

                ' #num/den# is split at the first "/" after the opening #. Example "#12/3#" gives
                ' st3 "12"; the next # then gives st4 "3".
                n = st.IndexOf("/")
                Dim st3 As String = Strings.Left(st, n)

                ' Padding keeps the fixed loop count supplied after the numerator and denominator
                ' are cut out; the closing # is removed at the end of the pass.
                st = st.Remove(0, n + 1) + "   　  "

                n = st.IndexOf("#")
                Dim st4 As String = Strings.Left(st, n)

                st = st.Remove(0, n) + "    　 " + Space(st3.Length + st4.Length)

                ' A numerator of "0" prints just "0". A denominator of "1" prints just the
                ' numerator. Other fractions are stacked, with the numerator raised 12 pixels, the
                ' denominator 11 below the baseline, and the bar 13 below it.
                If st3 = "0" Then
                    pg.DrawString("0", fnt, Brushes.Black, xx + rx2, yy)
                    rx2 = rx2 + 15
                    m = m + 1
                ElseIf st4 = "1" Then
                    pg.DrawString(st3, fnt, Brushes.Black, xx + rx2, yy)
                    rx2 = rx2 + st3.Length * 15
                    m = m + st3.ToString.Length

                ElseIf st3.ToString.Length < st4.ToString.Length Then
                    '分子の文字数が分母の文字数より少ない場合
                    w = (st4.ToString.Length - st3.ToString.Length) * 7
                    If st3 = "x" Then
                        pg.DrawString(st3.ToString, fntcc, Brushes.Black, xx + rx2 + 5 + w, yy - 12 - 5)
                    Else
                        pg.DrawString(st3.ToString, fnt, Brushes.Black, xx + rx2 + 5 + w, yy - 12)
                    End If

                    pg.DrawString(st4.ToString, fnt, Brushes.Black, xx + rx2 + 5, 23 + yy - 12)

                    ' The bar length follows the longer part: 13 per character plus 5, then 2
                    ' more. "#1/12#" gives a bar from +5 to +38 and an advance of 43.
                    y = st4.ToString.Length * 13 + 5
                    pg.DrawLine(pen1b, xx + rx2 + 5, 25 + yy - 12, xx + rx2 + y + 7, 25 + yy - 12)

                    rx2 = rx2 + y + 7 + 5
                    m = m + st4.ToString.Length + 1
                Else
                    '分子の文字数が分母の文字数より多い場合の対応

                    w = (st3.ToString.Length - st4.ToString.Length) * 7
                    ' The numerator is drawn one glyph at a time from x so that a √ or Æ inside it
                    ' can take its own spacing. w here only centres the denominator below.
                    x = xx + rx2 + 5
                    k = 0
                    t = 0
                    s = 0
                    p = 0
                    z = 0
                    '√に対応するテスト
                    For j = 0 To st3.Length - 1
                        ' A √ opens an overline start t just past the sign. It widens the whole
                        ' fraction by k = 6 and shifts the denominator by p = 2.
                        If st3.Substring(j, 1) = "√" Then
                            pg.DrawString("√", fnt, Brushes.Black, x, yy - 12)
                            t = x + 15 + 5
                            x = x + 15 + 2
                            k = 6
                            p = 2
                        Else
                            If st3.Substring(j, 1) = "Æ" Then
                                pg.DrawString("+", fnt, Brushes.Black, x, yy - 14)
                                pg.DrawString("-", fnt, Brushes.Black, x, yy - 4)
                                x = x + 14
                            Else
                                pg.DrawString(st3.Substring(j, 1), fnt, Brushes.Black, x, yy - 12)
                                x = x + 14
                            End If

                            ' After a √, each + or - records z, the point just before that sign.
                            ' The overline then stops there, so a trailing term stays outside the
                            ' root.
                            If k = 6 Then
                                If st3.Substring(j, 1) = "+" Or st3.Substring(j, 1) = "-" Then
                                    z = x + 5 - 14
                                End If
                            End If
                        End If
                    Next

                    ' With no sign after the root, z stays 0 and the overline runs to the end of
                    ' the numerator at s.
                    If k = 6 Then
                        s = x + 5
                        If s > z And z > 0 Then
                            pg.DrawLine(pen1b, t, yy - 11, z, yy - 11)
                        Else
                            pg.DrawLine(pen1b, t, yy - 11, s, yy - 11)
                        End If
                    End If


                    '分母の文字列を描く
                    pg.DrawString(st4.ToString, fnt, Brushes.Black, xx + rx2 + 5 + w + p, 23 + yy - 12)

                    ' Example "#12/3#": y = 31, the bar runs from +5 to +38, rx2 grows by 43 and m
                    ' by 3, with k adding 6 more when a √ is present.
                    y = st3.ToString.Length * 13 + 5
                    pg.DrawLine(pen1b, xx + rx2 + 5, 25 + yy - 12, xx + rx2 + y + 7 + k, 25 + yy - 12)

                    rx2 = rx2 + y + 7 + 5 + k
                    m = m + st3.ToString.Length + 1
                End If

            Else
                ' Any other character is drawn on the baseline in fnt.
                pg.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + rx2, yy)

                ' A character whose LenB equals its length takes 14 pixels and 1 unit. Others take
                ' 28 pixels and 2 units, except "°", which takes only 12 pixels.
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    rx2 = rx2 + 14
                    m = m + 1
                Else
                    If Strings.Left(st, 1) = "°" Then rx2 = rx2 + 12 Else rx2 = rx2 + 28
                    m = m + 2
                End If
            End If

            ' A wrap fires when m reaches twice su or rx2 passes 27 pixels per su. Example: with
            ' su = 15 that is m ≥ 30 or rx2 > 405.
            If m >= su * 2 Or rx2 > 27 * su Then
                ' If the next character is a period or comma, it is hung at the end of the current
                ' line. The current character is then dropped, with a space appended to keep the
                ' length, so the removal below takes the punctuation and it is not drawn again.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    pg.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + rx2, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                Dim rx As Integer
                rx = rx2

                m = 0
                ' The next line starts syo lower, back at xx.
                yy = yy + syo
                rx2 = 0
            End If
            ' This drops the character just handled, or the closing marker of a group.
            st = st.Remove(0, 1)
        Next
    End Sub
    '↓    1件の文字描画（対話型より呼ばれる）
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        ' gyou23 repeats the layout of gyou2pg on g3 with the same widths and wrap rule. It has no
        ' £ branch, always uses the 24-wide arc for ¢, and raises an "x" denominator in fntcc.
        Dim syo As Integer = 40
        Dim rx2, n, m As Integer
        Dim w, y, x, k, t, s, p, z As Integer
        yy = 12 + yy
        rx2 = 0
        m = 0
        For i = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                '３行目の場合
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + rx2, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then rx2 = rx2 + 22 Else rx2 = rx2 + 15
                m = m + 1

            ElseIf Strings.Left(st, 1) = "~" Then
                '大勉強で右上に小さい３を表示
                g3.DrawString("3", fntt, Brushes.Black, xx + rx2 + 3, yy)
                rx2 = rx2 + 12
                m = m + 1

            ElseIf Strings.Left(st, 1) = "&" Then
                '根号の記号の場合(ルートの後ろに係数がついていても対応)
                'stの最後に空白を追加する
                st = st.Remove(0, 1) + "   "

                '&の最後を取得(例:20+3 / 5の{20+3}部分を取得
                n = st.IndexOf("&")

                '20+3を取得
                Dim st2 As String = Strings.Left(st, n)

                '係数
                Dim st5 As String = ""

                For j = 1 To st2.Length + 2
                    st5 = st5 & " "
                Next

                '&の部分まで取り除く
                st = st.Remove(0, n) + st5

                '「√」を描く
                g3.DrawString("√", fnt, Brushes.Black, xx + rx2 + 3, yy)

                g3.DrawString(st2, fnt, Brushes.Black, xx + rx2 + 3 + 19, yy)

                rx2 = rx2 + st2.Length * 16 + 24

                m = m + st2.Length + 1

                g3.DrawLine(pen1b, xx + rx2 - st2.Length * 16, yy + 1, xx + rx2, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                'カッコを中央寄せにする
                'stの最後に空白を追加する
                st = st.Remove(0, 1) + "   "

                n = st.IndexOf("@")

                Dim st2 As String = Strings.Left(st, n)

                Dim st5 As String = ""

                For j = 1 To st2.Length + 2
                    st5 = st5 & " "
                Next

                st = st.Remove(0, n) + st5

                g3.DrawString(st2, fnt, Brushes.Black, xx + rx2 + 3, yy)

                rx2 = rx2 + st2.Length * 16

                m = m + st2.Length

            ElseIf Strings.Left(st, 1) = "¢" Then
                'カッコを中央寄せにする
                'stの最後に空白を追加する
                st = st.Remove(0, 1) + "   "

                n = st.IndexOf("¢")

                Dim st2 As String = Strings.Left(st, n)

                Dim st5 As String = ""

                For j = 1 To st2.Length + 2
                    st5 = st5 & " "
                Next

                st = st.Remove(0, n) + st5

                g3.DrawString(st2, fnt, Brushes.Black, xx + rx2 + 3, yy)

                rx2 = rx2 + st2.Length * 16

                m = m + st2.Length
                ' The arc is always 24 wide and positioned as for a two-character group, whatever
                ' the group length.
                g3.DrawArc(pen1b, xx + rx2 - st2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + rx2 + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + rx2 + 3, yy + 8)
                rx2 = rx2 + 17
                m = m + 1

            ElseIf Strings.Left(st, 1) = "^" Then
                '二乗の場合
                g3.DrawString("2", fntt, Brushes.Black, xx + rx2 + 3, yy)
                rx2 = rx2 + 12
                m = m + 1

            ElseIf Strings.Left(st, 1) = "#" Then
                'stの最後に空白を追加する
                st = st.Remove(0, 1) + " "

                n = st.IndexOf("/")
                Dim st3 As String = Strings.Left(st, n)

                st = st.Remove(0, n + 1) + "   　  "

                n = st.IndexOf("#")
                Dim st4 As String = Strings.Left(st, n)

                st = st.Remove(0, n) + "    　 " + Space(st3.Length + st4.Length)


                If st3 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + rx2, yy)
                    rx2 = rx2 + 15
                    m = m + 1

                ElseIf st4 = "1" Then
                    '子/1の場合、分母の「1」を描画しない（例；　4/1は、「4」1/1は「1」と表示）
                    g3.DrawString(st3, fnt, Brushes.Black, xx + rx2, yy)
                    rx2 = rx2 + st3.Length * 15
                    m = m + st3.ToString.Length

                ElseIf st3.ToString.Length < st4.ToString.Length Then
                    '分子の文字数が分母の文字数より少ない場合
                    w = (st4.ToString.Length - st3.ToString.Length) * 7
                    If st3 = "x" Then
                        g3.DrawString(st3.ToString, fntcc, Brushes.Black, xx + rx2 + 5 + w, yy - 12 - 5)
                    Else
                        g3.DrawString(st3.ToString, fnt, Brushes.Black, xx + rx2 + 5 + w, yy - 12)
                    End If

                    ' An "x" denominator is drawn in fntcc and raised 5 pixels, matching the
                    ' numerator handling above.
                    If st4 = "x" Then
                        g3.DrawString(st4.ToString, fntcc, Brushes.Black, xx + rx2 + 5, 23 + yy - 12 - 5)
                    Else
                        g3.DrawString(st4.ToString, fnt, Brushes.Black, xx + rx2 + 5, 23 + yy - 12)
                    End If

                    'ここで横線の長さを指定する
                    y = st4.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + rx2 + 5, 25 + yy - 12, xx + rx2 + y + 7, 25 + yy - 12)

                    rx2 = rx2 + y + 7 + 5
                    m = m + st4.ToString.Length + 1
                Else
                    '分子の文字数が分母の文字数より多い場合の対応

                    w = (st3.ToString.Length - st4.ToString.Length) * 7
                    x = xx + rx2 + 5
                    k = 0
                    t = 0
                    s = 0
                    p = 0
                    z = 0
                    '√に対応するテスト
                    For j = 0 To st3.Length - 1
                        If st3.Substring(j, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, x, yy - 12)
                            t = x + 15 + 5
                            x = x + 15 + 2
                            k = 6
                            p = 2
                        Else
                            If st3.Substring(j, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, x, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, x, yy - 4)
                                x = x + 14
                            Else
                                g3.DrawString(st3.Substring(j, 1), fnt, Brushes.Black, x, yy - 12)
                                x = x + 14
                            End If

                            If k = 6 Then
                                If st3.Substring(j, 1) = "+" Or st3.Substring(j, 1) = "-" Then
                                    z = x + 5 - 14
                                End If
                            End If
                        End If

                    Next
                    If k = 6 Then
                        s = x + 5
                        If s > z And z > 0 Then
                            g3.DrawLine(pen1b, t, yy - 11, z, yy - 11)
                        Else
                            g3.DrawLine(pen1b, t, yy - 11, s, yy - 11)
                        End If
                    End If


                    '分母の文字列を描く
                    If st4 = "x" Then
                        g3.DrawString(st4.ToString, fntcc, Brushes.Black, xx + rx2 + 5 + w + p, 23 + yy - 12 - 5)
                    Else
                        g3.DrawString(st4.ToString, fnt, Brushes.Black, xx + rx2 + 5 + w + p, 23 + yy - 12)
                    End If

                    y = st3.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + rx2 + 5, 25 + yy - 12, xx + rx2 + y + 7 + k, 25 + yy - 12)
                    rx2 = rx2 + y + 7 + 5 + k
                    m = m + st3.ToString.Length + 1
                End If

            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + rx2, yy)


                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    '半角文字のとき
                    rx2 = rx2 + 14
                    m = m + 1
                Else
                    ' 全角文字のとき
                    If Strings.Left(st, 1) = "°" Then rx2 = rx2 + 12 Else rx2 = rx2 + 28
                    m = m + 2
                End If
            End If

            ' This is the same wrap rule and punctuation hanging as in gyou2pg.
            If m >= su * 2 Or rx2 > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + rx2, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                Dim rx As Integer
                rx = rx2

                m = 0
                yy = yy + syo
                rx2 = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
    '│end '１行の文字処理

    Function twoone(ax As Integer, ay As Integer, bx As Integer, by As Integer, cx As Integer, cy As Integer, kaku As Integer) As Integer()
        ' twoone projects C onto line AB and returns the foot as x2(1) and x2(2); x2(0) is never
        ' set. kaku chooses whether to draw nothing, the perpendicular, or the perpendicular plus
        ' a right-angle mark on one side.
        Dim aa, bb As Integer
        Dim x2(2) As Integer
        ' aa is the squared length of AB, so A and B must differ; with aa = 0 the division below
        ' cannot give an Integer.
        aa = (ay - by) ^ 2 + (ax - bx) ^ 2
        ' bb/aa is the x of B plus the projection of C-B onto AB. Example: A(0,0), B(10,10),
        ' C(10,0) gives aa = 200 and bb = 1000, so the foot x is 5.
        bb = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx
        ' Dividing with / gives a Double, which is rounded on assignment to the Integer element.
        x2(1) = bb / aa
        ' This uses the line's slope when ax differs from bx. For a vertical AB the foot shares
        ' C's y.
        If ax = bx Then
            x2(2) = cy
        Else
            ' The y value is read off the line through B at the foot's x; in the example,
            ' -10*(5-10)/(-10) + 10 = 5.
            x2(2) = (ay - by) * (x2(1) - bx) / (ax - bx) + by
        End If
        Dim rad As Single
        Dim hantei, x1, y1, x11, y11, x12, y12 As Integer
        ' Case 0 only computes the foot. Cases 1 to 3 draw the perpendicular from C with pen2b.
        Select Case kaku
            Case 0
            Case 1
                g.DrawLine(pen2b, cx, cy, x2(1), x2(2))
            Case 2
                g.DrawLine(pen2b, cx, cy, x2(1), x2(2))
                ' rad is the direction from the foot toward C, in degrees.
                rad = Math.Atan2(cy - x2(2), cx - x2(1)) / Math.PI * 180
                hantei = 20
                ' x1,y1 is 20 pixels from the foot along the perpendicular, and x11,y11 is 20
                ' pixels along the line side rotated +90°.
                x1 = x2(1) + hantei * Math.Cos(rad / 180 * Math.PI)
                y1 = x2(2) + hantei * Math.Sin(rad / 180 * Math.PI)
                x11 = hantei * Math.Cos((90 + rad) / 180 * Math.PI)
                y11 = hantei * Math.Sin((90 + rad) / 180 * Math.PI)
                x11 = x2(1) + x11
                y11 = x2(2) + y11
                ' 1.41 approximates √2, so x12,y12 is the far corner of a 20-pixel square at 45°.
                ' The two lines below draw its outer sides as the right-angle mark.
                x12 = hantei * 1.41 * Math.Cos((rad + 45) / 180 * Math.PI)
                y12 = hantei * 1.41 * Math.Sin((rad + 45) / 180 * Math.PI)
                x12 = x2(1) + x12
                y12 = x2(2) + y12
                g.DrawLine(pen1b, x1, y1, x12, y12)
                g.DrawLine(pen1b, x11, y11, x12, y12)
            Case 3
                g.DrawLine(pen2b, cx, cy, x2(1), x2(2))
                rad = Math.Atan2(cy - x2(2), cx - x2(1)) / Math.PI * 180
                hantei = 20
                x1 = x2(1) + hantei * Math.Cos(rad / 180 * Math.PI)
                y1 = x2(2) + hantei * Math.Sin(rad / 180 * Math.PI)
                ' Case 3 mirrors case 2, rotating -90° and -45° so the mark sits on the other side
                ' of the perpendicular.
                x11 = hantei * Math.Cos((-90 + rad) / 180 * Math.PI)
                y11 = hantei * Math.Sin((-90 + rad) / 180 * Math.PI)
                x11 = x2(1) + x11
                y11 = x2(2) + y11
                x12 = hantei * 1.41 * Math.Cos((rad - 45) / 180 * Math.PI)
                y12 = hantei * 1.41 * Math.Sin((rad - 45) / 180 * Math.PI)
                x12 = x2(1) + x12
                y12 = x2(2) + y12
                g.DrawLine(pen1b, x1, y1, x12, y12)
                g.DrawLine(pen1b, x11, y11, x12, y12)
        End Select
        ' The foot is returned for every kaku, including values that draw nothing.
        Return x2
    End Function

End Class
