' Draws a string of marked-up maths text as glyphs, one character per loop pass, and wraps it onto
' new lines. Both methods run the same parser and the same widths, but gyou4 draws through g4 and
' gyou2 through g. Each pass looks at the first character of st and draws one of two things: a
' plain character, or a span between markers (root, @ text, arc-marked or italic span, fraction,
' ±, squared or cubed mark). It then advances a pixel offset x and a width count y, and trims st.
' The pass count is fixed by the starting length, so any branch that eats several characters
' appends spaces to st to keep later passes supplied.
Imports System.Data.OleDb

Partial Public Class Form81
    Inherits System.Windows.Forms.Form

    '＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝　改行メソッド（四人数　半角１４文字）　＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    Public Sub gyou4(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' x is the pixel offset from xx along the current line, and y is the running width count:
        ' one unit per half-width character and two per full-width one. Both reset to 0 on each
        ' wrap, and su sets the wrap limits on y and x together.
        Dim x, y As Integer
        Dim ax, ay As Integer
        Dim n1, n2, n3 As Integer
        ' Each wrap moves yy down by this 40 px and returns x to the left edge at xx.
        ay = 40 '行間
        ' The working baseline sits 12 px below the passed yy. Numerators drawn at yy - 12 land on
        ' the caller's own yy, and denominators at 23 + yy - 12 land 23 px below it.
        yy = 12 + yy
        x = 0
        y = 0
        Dim n, m, p, q, r, v, w As Integer
        Dim ss, spk, st2, ts, ts2 As String
        ' The pass count is fixed from the starting length of st, and each pass removes one
        ' character at its end. Branches that eat a whole marked span in one pass must append
        ' spaces, or the later Remove(0, 1) calls would run past the end of st; those spaces are
        ' then drawn by the single-character branch.
        For cnt As Integer = 1 To st.Length
            ' Characters comparing between "a" and "z" are drawn in fntcc, 6 px above the
            ' baseline. m and w take 22 px, the rest 15 px, and each counts one unit.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g4.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x, yy - 6)  '１文字印刷
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15     '横方向移動
                End If
                y = y + 1
            Else
                ' ~ is drawn as a small 3 in fntt at the baseline, taking 12 px and one unit.
                If Strings.Left(st, 1) = "~" Then    '立方
                    g4.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy)  '２文字印刷
                    x = x + 12     '横方向移動
                    y = y + 1
                Else
                    ' For &53& the marker is dropped and 3 spaces are added, p finds the closing &
                    ' at 2, and ss becomes 53. st is then cut to start at that closing &, which
                    ' the Remove at the end of the pass discards. A missing closing & leaves p at
                    ' -1, and Strings.Left throws.
                    If Strings.Left(st, 1) = "&" Then    'ルート 例)&√53& '2文字できめてください
                        st = st.Remove(0, 1) + "   "
                        p = st.IndexOf("&")
                        ss = Strings.Left(st, p)   'ルートの数字を抜き出す
                        ts = ""
                        For v = 1 To ss.Length + 2
                            ts += " "
                        Next
                        ' The span of ss.Length + 2 characters is gone in one pass, so ss.Length +
                        ' 2 spaces go on the end after the 3 already added: 7 spaces for &53&.
                        st = st.Remove(0, p) + ts
                        ' The √ sign is drawn 3 px in, and the digits 19 px after it, both in fnt.
                        g4.DrawString("√", fnt, Brushes.Black, xx + x + 3, yy)
                        g4.DrawString(ss, fnt, Brushes.Black, xx + x + 3 + 19, yy)  '２文字印刷
                        ' For ss = 53 the pen moves 2 × 16 + 24 = 56 px and 3 units. The overline
                        ' at yy + 1 then runs from the new x minus 32 to the new x, covering 24 to
                        ' 56 px past the old x.
                        x = x + (ss.Length * 16) + 24     '横方向移動
                        y = y + (ss.Length + 1)
                        g4.DrawLine(pen1b, xx + x - (ss.Length * 16), yy + 1, xx + x, yy + 1)
                    Else
                        ' Text between the two @ marks is drawn as typed, so @5/2@ prints 5/2 on
                        ' one line, advancing 16 px and one unit per character (48 px and 3 units
                        ' here). st is trimmed and padded as in the & branch.
                        If Strings.Left(st, 1) = "@" Then    '分数 例)@5/2@
                            st = st.Remove(0, 1) + "   "
                            p = st.IndexOf("@")
                            ss = Strings.Left(st, p)   '1つ目の数字を抜き出す
                            ts = ""
                            For v = 1 To ss.Length + 2
                                ts += " "
                            Next
                            st = st.Remove(0, p) + ts
                            g4.DrawString(ss, fnt, Brushes.Black, xx + x + 3, yy)  '２文字印刷
                            x = x + (ss.Length * 16)     '横方向移動
                            y = y + ss.Length
                        Else
                            ' Text between ¢ marks is drawn plainly under an arc swept from 185 to
                            ' 355 degrees, the top of a flat 10 px high ellipse. With two
                            ' characters, a 24 px arc runs from 8 to 32 px past the old x. Any
                            ' other length gets a 40 px arc starting 17 px left of the text's
                            ' midpoint, so three characters are covered from 7 to 47 px.
                            If Strings.Left(st, 1) = "¢" Then    '2上げ表示
                                st = st.Remove(0, 1) + "   "
                                p = st.IndexOf("¢")
                                ss = Strings.Left(st, p)
                                ts = ""
                                For v = 1 To ss.Length + 2
                                    ts += " "
                                Next
                                st = st.Remove(0, p) + ts
                                g4.DrawString(ss, fnt, Brushes.Black, xx + x + 3, yy)  '２文字印刷
                                x = x + (ss.Length * 16) '横方向移動
                                y = y + ss.Length
                                If ss.Length = 2 Then
                                    g4.DrawArc(pen1b, xx + x - (ss.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                                Else
                                    g4.DrawArc(pen1b, xx + x - (ss.Length * 8) - 17, yy - 2, 40, 10, 185, 170)
                                End If
                            Else
                                ' Italic text. With k = LenB(ss) - ss.Length, the span advances
                                ' k*32 + (ss.Length - k)*14 px and k + (ss.Length - k)/2 units.
                                ' For example, length 4 with LenB 6 gives k = 2, so 92 px and 3
                                ' units. When LenB equals the length, every character gets 14 px.
                                If Strings.Left(st, 1) = "£" Then    '2上げ表示（斜体）
                                    st = st.Remove(0, 1) + "   "
                                    p = st.IndexOf("£")
                                    ss = Strings.Left(st, p)
                                    ts = ""
                                    For v = 1 To ss.Length + 2
                                        ts += " "
                                    Next
                                    st = st.Remove(0, p) + ts
                                    g4.DrawString(ss, fnti, Brushes.Black, xx + x + 3, yy)  '２文字印刷
                                    If ss.Length = LenB(ss) Then
                                        x = x + (ss.Length * 14) '横方向移動
                                        y = y + (ss.Length)
                                    Else
                                        x = x + (((LenB(ss) - ss.Length) * 32) + ((ss.Length - (LenB(ss) - ss.Length)) * 14))  '横方向移動
                                        ' The / division yields a Double, which is stored back as
                                        ' an Integer with rounding. Length 3 with LenB 5 gives k =
                                        ' 2, so x grows by 64 + 14 = 78 px and y by 2 + 0.5,
                                        ' stored as 2.
                                        y = y + (LenB(ss) - ss.Length) + ((ss.Length - (LenB(ss) - ss.Length)) / 2)
                                    End If
                                Else
                                    ' Æ is drawn as a stacked plus-minus, with + raised 2 px and -
                                    ' lowered 8 px in the same column, taking 17 px and one unit.
                                    If Strings.Left(st, 1) = "Æ" Then    'プラスマイナス
                                        g4.DrawString("+", fnt, Brushes.Black, xx + x + 3, yy - 2)  '２文字印刷
                                        g4.DrawString("-", fnt, Brushes.Black, xx + x + 3, yy + 8)  '２文字印刷
                                        x = x + 17     '横方向移動
                                        y = y + 1
                                    Else
                                        ' ^ gives a small 2 in fntt, using the same 12 px and one
                                        ' unit as the ~ case.
                                        If Strings.Left(st, 1) = "^" Then    '2乗
                                            g4.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy)  '２文字印刷
                                            x = x + 12     '横方向移動
                                            y = y + 1
                                        Else
                                            ' Takes #numerator/denominator#. st2 is the text
                                            ' before the first /, and ss is the text up to the
                                            ' next #. A missing / or # makes IndexOf return -1 and
                                            ' Left throw. For example, #2/3# uses up 5 characters
                                            ' in one pass and adds 15 of padding, full-width
                                            ' spaces included, for the 4 surplus passes.
                                            If Strings.Left(st, 1) = "#" Then    'べき乗 例)#a/b@_  又は_#a@/b#
                                                st = st.Remove(0, 1) + " "
                                                p = st.IndexOf("/")
                                                st2 = Strings.Left(st, p)
                                                st = st.Remove(0, p + 1) + "   　  "
                                                p = st.IndexOf("#")
                                                ss = Strings.Left(st, p)
                                                st = st.Remove(0, p) + "    　 " + Space(st2.Length + ss.Length)
                                                ' A numerator of exactly 0 prints only 0, taking 15
                                                ' px and one unit, whatever the denominator.
                                                If st2 = "0" Then
                                                    g4.DrawString("0", fnt, Brushes.Black, xx + x, yy)  '１文字印刷
                                                    x = x + 15     '横方向移動
                                                    y = y + 1
                                                Else
                                                    ' A denominator of exactly 1 prints the numerator
                                                    ' inline at 15 px per character with no bar, so
                                                    ' #ab/1# advances 30 px and 2 units.
                                                    If ss = "1" Then
                                                        g4.DrawString(st2, fnt, Brushes.Black, xx + x, yy)  '２文字印刷
                                                        x = x + (st2.Length * 15) '横方向移動
                                                        y = y + st2.ToString.Length
                                                    Else
                                                        ' When the denominator is longer, the numerator is
                                                        ' shifted right by 7 px per extra character to sit
                                                        ' centred, and a lone x numerator is lifted 5 px
                                                        ' more.
                                                        If st2.ToString.Length < ss.ToString.Length Then
                                                            n = (ss.ToString.Length - st2.ToString.Length) * 7
                                                            If st2 = "x" Then
                                                                g4.DrawString(st2.ToString, fnt, Brushes.Black, xx + x + 5 + n, yy - 12 - 5)  '１文字印刷
                                                            Else
                                                                g4.DrawString(st2.ToString, fnt, Brushes.Black, xx + x + 5 + n, yy - 12)  '１文字印刷
                                                            End If
                                                            ' The denominator starts 5 px in, at 23 + yy - 12,
                                                            ' which is 11 px below the working baseline.
                                                            g4.DrawString(ss.ToString, fnt, Brushes.Black, xx + x + 5, 23 + yy - 12)  '２文字印刷
                                                            ' The bar is sized by the denominator: p is 13 px
                                                            ' per character plus 5, the line runs from 5 px to p
                                                            ' + 7 px past x, and the pen moves p + 12. For
                                                            ' #1/23#, n is 7 and p is 31, the bar spans 5 to 38
                                                            ' px, and x advances 43 px while y advances 3 units.
                                                            p = ss.ToString.Length * 13 + 5:g4.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + p + 7, 25 + yy - 12)
                                                            x = x + p + 7 + 5 '横方向移動
                                                            y = y + ss.ToString.Length + 1
                                                        Else
                                                            ' Here the numerator is at least as long, so n
                                                            ' centres the denominator instead, and m walks the
                                                            ' numerator one character at a time so that root and
                                                            ' plus-minus signs get their own drawing.
                                                            n = (st2.ToString.Length - ss.ToString.Length) * 7
                                                            m = xx + x + 5
                                                            ' w is extra bar width and v a denominator shift,
                                                            ' both set only once a √ appears. q marks where the
                                                            ' root's overline starts, and p where it stops; p
                                                            ' stays 0 until a sign follows the root.
                                                            w = 0
                                                            q = 0
                                                            r = 0
                                                            v = 0
                                                            p = 0
                                                            For idx As Integer = 0 To st2.Length - 1
                                                                ' A √ takes 17 px, and its overline starts 20 px
                                                                ' past the sign's left edge.
                                                                If st2.Substring(idx, 1) = "√" Then
                                                                    g4.DrawString("√", fnt, Brushes.Black, m, yy - 12)  '１文字印刷
                                                                    q = m + 15 + 5
                                                                    m = m + 15 + 2
                                                                    w = 6
                                                                    v = 2
                                                                Else
                                                                    ' Æ in the numerator draws the same stacked + and -
                                                                    ' relative to the numerator line, 14 px wide.
                                                                    If st2.Substring(idx, 1) = "Æ" Then
                                                                        g4.DrawString("+", fnt, Brushes.Black, m, yy - 14)  '１文字印刷
                                                                        g4.DrawString("-", fnt, Brushes.Black, m, yy - 4)  '１文字印刷
                                                                        m = m + 14
                                                                    Else
                                                                        g4.DrawString(st2.Substring(idx, 1), fnt, Brushes.Black, m, yy - 12)  '１文字印刷
                                                                        m = m + 14
                                                                    End If
                                                                    ' After a root, each + or - sets p to 5 px past its
                                                                    ' own left edge, so the overline ends at the last
                                                                    ' such sign.
                                                                    If w = 6 Then
                                                                        If st2.Substring(idx, 1) = "+" Or st2.Substring(idx, 1) = "-" Then
                                                                            p = m + 5 - 14
                                                                        End If
                                                                    End If
                                                                End If
                                                            Next
                                                            ' For √3+1 starting at m0: q is m0 + 20, the + sets
                                                            ' p to m0 + 36, and m ends at m0 + 59. The overline
                                                            ' at yy - 11 therefore covers only the 3, from m0 +
                                                            ' 20 to m0 + 36. With no sign after the root, p
                                                            ' stays 0 and the line runs to r = m + 5.
                                                            If w = 6 Then
                                                                r = m + 5
                                                                If r > p And p > 0 Then
                                                                    g4.DrawLine(pen1b, q, yy - 11, p, yy - 11)
                                                                Else
                                                                    g4.DrawLine(pen1b, q, yy - 11, r, yy - 11)
                                                                End If
                                                            End If
                                                            ' The denominator is drawn n + v px in, and a lone x
                                                            ' uses fntcc and is raised 5 px.
                                                            If ss = "x" Then
                                                                g4.DrawString(ss.ToString, fntcc, Brushes.Black, xx + x + 5 + n + v, 23 + yy - 12 - 5)  '２文字印刷
                                                            Else
                                                                g4.DrawString(ss.ToString, fnt, Brushes.Black, xx + x + 5 + n + v, 23 + yy - 12)  '２文字印刷
                                                            End If
                                                            ' Here the bar follows the numerator length plus w.
                                                            ' For #√3+1/2#, n is 21, v is 2 and p is 57, so the
                                                            ' bar runs 5 to 70 px past x and the pen moves 75 px
                                                            ' and 5 units.
                                                            p = st2.ToString.Length * 13 + 5:g4.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + p + 7 + w, 25 + yy - 12)
                                                            x = x + p + 7 + 5 + w '横方向移動
                                                            y = y + st2.ToString.Length + 1
                                                        End If
                                                    End If
                                                End If
                                            Else    '一文字印刷
                                                ' Any other character is drawn in fnt at the
                                                ' baseline. When its LenB equals its length it moves
                                                ' 14 px and one unit; otherwise it moves 28 px and
                                                ' two units, except that ° moves only 12 px but
                                                ' still counts two.
                                                g4.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x, yy)  '１文字印刷
                                                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                    x = x + 14     '横方向移動（半角）
                                                    y = y + 1
                                                Else
                                                    If Strings.Left(st, 1) = "°" Then
                                                        x = x + 12
                                                    Else
                                                        x = x + 28     '横方向移動（全角）
                                                    End If
                                                    y = y + 2
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' A line wraps once y reaches twice su or x passes 27 px per su; with su = 10 that is
            ' 20 units, or more than 270 px. The test runs after the current character is drawn,
            ' so a wide span can overrun the limit before the wrap.
            If y >= su * 2 Or x > 27 * su Then   '行送りの場合
                ' Mid(st, 2, 1) is the next character, because the current one is still first in
                ' st. A following 。，, or ｡ is kept on this line: the added space keeps the length,
                ' the first Remove drops the current character, and the Remove at the end of the
                ' pass drops the punctuation.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g4.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + x, yy)  '１文字印刷
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                n1 = x
                y = 0
                yy = yy + ay
                x = 0
            End If
            ' Drops either the character handled in this pass or the closing marker that the
            ' multi-character branches leave in front.
            st = st.Remove(0, 1)    '残りの内容へ更新
        Next
    End Sub
    '＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝　改行メソッド（四人数　半角２７文字）　＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' Runs the same layout as gyou4 line for line, but every draw goes through g instead of
        ' g4. The two bodies must be edited together to keep their widths and wrap rules in step.
        Dim x, y As Integer
        Dim ax, ay As Integer
        Dim n1, n2, n3 As Integer
        ay = 40 '行間
        yy = 12 + yy
        x = 0
        y = 0
        Dim n, m, p, q, r, v, w As Integer
        Dim ss, spk, st2, ts, ts2 As String
        ' The pass count is set once from the starting length, so an empty st draws nothing. Each
        ' multi-character span relies on its padding to keep the Remove at the end of the pass
        ' inside the string.
        For cnt As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x, yy - 6)  '１文字印刷
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15     '横方向移動
                End If
                y = y + 1
            Else
                If Strings.Left(st, 1) = "~" Then    '立方
                    g.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy)  '２文字印刷
                    x = x + 12     '横方向移動
                    y = y + 1
                Else
                    ' For &2&, ss is 2, the pen moves 16 + 24 = 40 px and 2 units, and 3 + 3
                    ' spaces stay on the end of st.
                    If Strings.Left(st, 1) = "&" Then    'ルート 例)&√53& '2文字できめてください
                        st = st.Remove(0, 1) + "   "
                        p = st.IndexOf("&")
                        ss = Strings.Left(st, p)   'ルートの数字を抜き出す
                        ts = ""
                        For v = 1 To ss.Length + 2
                            ts += " "
                        Next
                        st = st.Remove(0, p) + ts
                        g.DrawString("√", fnt, Brushes.Black, xx + x + 3, yy)
                        g.DrawString(ss, fnt, Brushes.Black, xx + x + 3 + 19, yy)  '２文字印刷
                        x = x + (ss.Length * 16) + 24     '横方向移動
                        y = y + (ss.Length + 1)
                        g.DrawLine(pen1b, xx + x - (ss.Length * 16), yy + 1, xx + x, yy + 1)
                    Else
                        ' @ spans are printed as the literal text between the marks, so @10/3@
                        ' draws 10/3 across 64 px and 4 units.
                        If Strings.Left(st, 1) = "@" Then    '分数 例)@5/2@
                            st = st.Remove(0, 1) + "   "
                            p = st.IndexOf("@")
                            ss = Strings.Left(st, p)   '1つ目の数字を抜き出す
                            ts = ""
                            For v = 1 To ss.Length + 2
                                ts += " "
                            Next
                            st = st.Remove(0, p) + ts
                            g.DrawString(ss, fnt, Brushes.Black, xx + x + 3, yy)  '２文字印刷
                            x = x + (ss.Length * 16)     '横方向移動
                            y = y + ss.Length
                        Else
                            ' ¢ spans get an arc over the text. A single character moves 16 px,
                            ' and its 40 px arc runs from 9 px left of the old x to 31 px past it.
                            If Strings.Left(st, 1) = "¢" Then    '2上げ表示
                                st = st.Remove(0, 1) + "   "
                                p = st.IndexOf("¢")
                                ss = Strings.Left(st, p)
                                ts = ""
                                For v = 1 To ss.Length + 2
                                    ts += " "
                                Next
                                st = st.Remove(0, p) + ts
                                g.DrawString(ss, fnt, Brushes.Black, xx + x + 3, yy)  '２文字印刷
                                x = x + (ss.Length * 16) '横方向移動
                                y = y + ss.Length
                                If ss.Length = 2 Then
                                    g.DrawArc(pen1b, xx + x - (ss.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                                Else
                                    g.DrawArc(pen1b, xx + x - (ss.Length * 8) - 17, yy - 2, 40, 10, 185, 170)
                                End If
                            Else
                                ' The italic span uses fnti; with LenB equal to the length, ab
                                ' moves 28 px and 2 units.
                                If Strings.Left(st, 1) = "£" Then    '2上げ表示（斜体）
                                    st = st.Remove(0, 1) + "   "
                                    p = st.IndexOf("£")
                                    ss = Strings.Left(st, p)
                                    ts = ""
                                    For v = 1 To ss.Length + 2
                                        ts += " "
                                    Next
                                    st = st.Remove(0, p) + ts
                                    g.DrawString(ss, fnti, Brushes.Black, xx + x + 3, yy)  '２文字印刷
                                    If ss.Length = LenB(ss) Then
                                        x = x + (ss.Length * 14) '横方向移動
                                        y = y + (ss.Length)
                                    Else
                                        x = x + (((LenB(ss) - ss.Length) * 32) + ((ss.Length - (LenB(ss) - ss.Length)) * 14))  '横方向移動
                                        y = y + (LenB(ss) - ss.Length) + ((ss.Length - (LenB(ss) - ss.Length)) / 2)
                                    End If
                                Else
                                    If Strings.Left(st, 1) = "Æ" Then    'プラスマイナス
                                        g.DrawString("+", fnt, Brushes.Black, xx + x + 3, yy - 2)  '２文字印刷
                                        g.DrawString("-", fnt, Brushes.Black, xx + x + 3, yy + 8)  '２文字印刷
                                        x = x + 17     '横方向移動
                                        y = y + 1
                                    Else
                                        If Strings.Left(st, 1) = "^" Then    '2乗
                                            g.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy)  '２文字印刷
                                            x = x + 12     '横方向移動
                                            y = y + 1
                                        Else
                                            ' #0/5# prints just 0, and #7/1# prints 7 inline.
                                            ' #2/3# takes the numerator-walk path: 2 sits over 3
                                            ' with a bar from 5 to 25 px past x, and the pen moves
                                            ' 30 px and 2 units.
                                            If Strings.Left(st, 1) = "#" Then    'べき乗 例)#a/b@_  又は_#a@/b#
                                                st = st.Remove(0, 1) + " "
                                                p = st.IndexOf("/")
                                                st2 = Strings.Left(st, p)
                                                st = st.Remove(0, p + 1) + "   　  "
                                                p = st.IndexOf("#")
                                                ss = Strings.Left(st, p)
                                                st = st.Remove(0, p) + "    　 " + Space(st2.Length + ss.Length)
                                                If st2 = "0" Then
                                                    g.DrawString("0", fnt, Brushes.Black, xx + x, yy)  '１文字印刷
                                                    x = x + 15     '横方向移動
                                                    y = y + 1
                                                Else
                                                    If ss = "1" Then
                                                        g.DrawString(st2, fnt, Brushes.Black, xx + x, yy)  '２文字印刷
                                                        x = x + (st2.Length * 15) '横方向移動
                                                        y = y + st2.ToString.Length
                                                    Else
                                                        If st2.ToString.Length < ss.ToString.Length Then
                                                            n = (ss.ToString.Length - st2.ToString.Length) * 7
                                                            If st2 = "x" Then
                                                                g.DrawString(st2.ToString, fnt, Brushes.Black, xx + x + 5 + n, yy - 12 - 5)  '１文字印刷
                                                            Else
                                                                g.DrawString(st2.ToString, fnt, Brushes.Black, xx + x + 5 + n, yy - 12)  '１文字印刷
                                                            End If
                                                            g.DrawString(ss.ToString, fnt, Brushes.Black, xx + x + 5, 23 + yy - 12)  '２文字印刷
                                                            p = ss.ToString.Length * 13 + 5:g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + p + 7, 25 + yy - 12)
                                                            x = x + p + 7 + 5 '横方向移動
                                                            y = y + ss.ToString.Length + 1
                                                        Else
                                                            n = (st2.ToString.Length - ss.ToString.Length) * 7
                                                            m = xx + x + 5
                                                            w = 0
                                                            q = 0
                                                            r = 0
                                                            v = 0
                                                            p = 0
                                                            ' Numerator characters are placed 14 px apart
                                                            ' starting at m, while √ takes 17 px and widens the
                                                            ' bar by w = 6.
                                                            For idx As Integer = 0 To st2.Length - 1
                                                                If st2.Substring(idx, 1) = "√" Then
                                                                    g.DrawString("√", fnt, Brushes.Black, m, yy - 12)  '１文字印刷
                                                                    q = m + 15 + 5
                                                                    m = m + 15 + 2
                                                                    w = 6
                                                                    v = 2
                                                                Else
                                                                    If st2.Substring(idx, 1) = "Æ" Then
                                                                        g.DrawString("+", fnt, Brushes.Black, m, yy - 14)  '１文字印刷
                                                                        g.DrawString("-", fnt, Brushes.Black, m, yy - 4)  '１文字印刷
                                                                        m = m + 14
                                                                    Else
                                                                        g.DrawString(st2.Substring(idx, 1), fnt, Brushes.Black, m, yy - 12)  '１文字印刷
                                                                        m = m + 14
                                                                    End If
                                                                    If w = 6 Then
                                                                        If st2.Substring(idx, 1) = "+" Or st2.Substring(idx, 1) = "-" Then
                                                                            p = m + 5 - 14
                                                                        End If
                                                                    End If
                                                                End If
                                                            Next
                                                            If w = 6 Then
                                                                r = m + 5
                                                                ' p above 0 means a + or - followed the root, so the
                                                                ' overline stops there; otherwise it runs to 5 px
                                                                ' past the last character.
                                                                If r > p And p > 0 Then
                                                                    g.DrawLine(pen1b, q, yy - 11, p, yy - 11)
                                                                Else
                                                                    g.DrawLine(pen1b, q, yy - 11, r, yy - 11)
                                                                End If
                                                            End If
                                                            If ss = "x" Then
                                                                g.DrawString(ss.ToString, fntcc, Brushes.Black, xx + x + 5 + n + v, 23 + yy - 12 - 5)  '２文字印刷
                                                            Else
                                                                g.DrawString(ss.ToString, fnt, Brushes.Black, xx + x + 5 + n + v, 23 + yy - 12)  '２文字印刷
                                                            End If
                                                            p = st2.ToString.Length * 13 + 5:g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + p + 7 + w, 25 + yy - 12)
                                                            x = x + p + 7 + 5 + w '横方向移動
                                                            y = y + st2.ToString.Length + 1
                                                        End If
                                                    End If
                                                End If
                                            Else    '一文字印刷
                                                ' Single characters use the same 14, 28 and 12 px
                                                ' widths and unit counts as gyou4.
                                                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x, yy)  '１文字印刷
                                                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                    x = x + 14     '横方向移動（半角）
                                                    y = y + 1
                                                Else
                                                    If Strings.Left(st, 1) = "°" Then
                                                        x = x + 12
                                                    Else
                                                        x = x + 28     '横方向移動（全角）
                                                    End If
                                                    y = y + 2
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' With su = 14, a line breaks at 28 units or past 378 px, and yy moves 40 px down. A
            ' following 。，, or ｡ is pulled onto the line first.
            If y >= su * 2 Or x > 27 * su Then   '行送りの場合
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + x, yy)  '１文字印刷
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                n1 = x
                y = 0
                yy = yy + ay
                x = 0
            End If
            ' Each pass ends by discarding one character, keeping st in step with the remaining
            ' pass count.
            st = st.Remove(0, 1)    '残りの内容へ更新
        Next
    End Sub
End Class
