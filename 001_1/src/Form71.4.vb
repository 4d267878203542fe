' Draws one marked-up string onto the Graphics object pg, laying it out left to right and wrapping
' it onto further lines. Plain characters are drawn one per loop pass. Marker characters and
' paired markers embed math notation: radicals, bracketed subscripts, arcs, plus-minus, small
' digits and stacked fractions. Each pass advances a pixel cursor x22 and a width counter bsu, and
' both are checked against su to decide where a line breaks. The fonts fntcc, fnt, fntt and fnti
' and the pen pen1b come from elsewhere in the class.
Imports System.Math
Partial Public Class Form71
    Inherits Form
    ''' <summary>
    ''' xx and yy give the start point and st the marked-up text. su sets the line length, tested
    ''' both as a width-unit count (bsu against su * 2) and in pixels (x22 against 27 * su).
    ''' </summary>
    Sub gyou2pg(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim bsu As Integer

        Dim ck As Integer
        Dim k1 As Integer
        Dim sx As Integer
        Dim mx As Integer
        Dim my As Integer
        Dim px As Integer
        Dim x22 As Integer
        Dim x23 As Integer
        Dim mx1 As Integer
        Dim a2 As String
        Dim a3 As String
        Dim space0 As String
        Dim ax As Integer

        ' ck is the vertical step between wrapped lines. yy is moved 12 px down so fraction
        ' numerators, drawn at yy - 12, sit at the passed y.
        ck = 40
        yy = 12 + yy
        x22 = 0
        bsu = 0
        ' The pass count is fixed from st's length at entry, and every pass strips one leading
        ' character at the bottom of the loop. A marker branch consumes a whole bracketed block in
        ' one pass, so it appends spaces to st to keep characters available for the remaining
        ' passes.
        For i As Integer = 1 To st.Length
            ' Lowercase letters use fntcc raised 6 px; "m" and "w" advance 22 px, the rest 15 px,
            ' each counting one unit.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then       '「英字」なら
                pg.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x22, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x22 = x22 + 22
                Else
                    x22 = x22 + 15
                End If
                bsu = bsu + 1
            Else
                ' "~" draws a 3 in the fntt font and advances 12 px.
                If Strings.Left(st, 1) = "~" Then
                    pg.DrawString("3", fntt, Brushes.Black, xx + x22 + 3, yy)
                    x22 = x22 + 12
                    bsu = bsu + 1
                Else
                    ' For "&...&" the opening marker is removed, a3 takes the text up to the
                    ' closing marker, and st is cut so it starts at that closing marker, which the
                    ' loop's final Remove discards. Example "&12&": √ at cursor+3, digits at
                    ' cursor+22, cursor moves 2*16+24 = 56 px, the bar covers the last 32 px over
                    ' the digits, bsu grows by 3.
                    If Strings.Left(st, 1) = "&" Then     '「平方根」なら
                        st = st.Remove(0, 1) & "   "
                        ax = st.IndexOf("&")
                        a3 = Strings.Left(st, ax)
                        space0 = ""
                        For k As Integer = 1 To a3.Length + 2
                            space0 = space0 & " "
                        Next
                        st = st.Remove(0, ax) & space0
                        pg.DrawString("√", fnt, Brushes.Black, xx + x22 + 3, yy)
                        pg.DrawString(a3, fnt, Brushes.Black, xx + x22 + 3 + 19, yy)
                        x22 = x22 + a3.Length * 16 + 24
                        bsu = bsu + a3.Length + 1
                        pg.DrawLine(pen1b, xx + x22 - a3.Length * 16, yy + 1, xx + x22, yy + 1)
                    Else
                        ' "@...@" draws the enclosed text in fnt at 16 px and one unit per
                        ' character.
                        If Strings.Left(st, 1) = "@" Then      '「アンダーライン」なら
                            st = st.Remove(0, 1) & "   "
                            ax = st.IndexOf("@")
                            a3 = Strings.Left(st, ax)
                            space0 = ""
                            For k As Integer = 1 To a3.Length + 2
                                space0 = space0 & " "
                            Next
                            st = st.Remove(0, ax) & space0
                            pg.DrawString(a3, fnt, Brushes.Black, xx + x22 + 3, yy)
                            x22 = x22 + a3.Length * 16
                            bsu = bsu + a3.Length
                        Else
                            ' "¢...¢" draws the text, then an arc whose start angle 185 and sweep
                            ' 170, measured clockwise from the x axis in GDI+, trace the upper
                            ' half of a 10 px high ellipse. Two characters get a 24 px arc ending
                            ' at the cursor; three characters get x22-41 to x22-1.
                            If Strings.Left(st, 1) = "¢" Then      '「２乗部用アンダーライン」なら
                                st = st.Remove(0, 1) & "   "
                                ax = st.IndexOf("¢")
                                a3 = Strings.Left(st, ax)
                                space0 = ""
                                For k As Integer = 1 To a3.Length + 2
                                    space0 = space0 & " "
                                Next
                                st = st.Remove(0, ax) & space0
                                pg.DrawString(a3, fnt, Brushes.Black, xx + x22 + 3, yy)
                                x22 = x22 + a3.Length * 16
                                bsu = bsu + a3.Length
                                If a3.Length = 2 Then
                                    pg.DrawArc(pen1b, xx + x22 - a3.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                Else
                                    pg.DrawArc(pen1b, xx + x22 - a3.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                                End If
                            Else
                                ' "£...£" draws the enclosed text in fnti.
                                If Strings.Left(st, 1) = "£" Then       '「下付き」なら
                                    st = st.Remove(0, 1) & "   "
                                    ax = st.IndexOf("£")
                                    a3 = Strings.Left(st, ax)
                                    space0 = ""
                                    For k As Integer = 1 To a3.Length + 2
                                        space0 = space0 & " "
                                    Next
                                    st = st.Remove(0, ax) & space0
                                    pg.DrawString(a3, fnti, Brushes.Black, xx + x22 + 3, yy)
                                    ' When LenB equals Length every character advances 14 px.
                                    ' Otherwise LenB - Length is taken as the count of wide
                                    ' characters at 32 px, the rest at 14 px. Example: 3
                                    ' characters with LenB 4 give 32 + 2*14 = 60 px and bsu += 1 +
                                    ' 2/2 = 2.
                                    If a3.Length = LenB(a3) Then   '「半角文字だけなら
                                        x22 = x22 + a3.Length * 14
                                        bsu = bsu + a3.Length
                                    Else            '「全角，半角が記述されていたら
                                        x22 = x22 + (LenB(a3) - a3.Length) * 32 + (a3.Length - (LenB(a3) - a3.Length)) * 14
                                        bsu = bsu + (LenB(a3) - a3.Length) + (a3.Length - (LenB(a3) - a3.Length)) / 2
                                    End If
                                Else
                                    ' "Æ" stacks a plus above a minus in one 17 px cell.
                                    If Strings.Left(st, 1) = "Æ" Then       '「プラスマイナス」なら
                                        pg.DrawString("+", fnt, Brushes.Black, xx + x22 + 3, yy - 2)
                                        pg.DrawString("-", fnt, Brushes.Black, xx + x22 + 3, yy + 8)
                                        x22 = x22 + 17
                                        bsu = bsu + 1
                                    Else
                                        ' "^" draws a small 2 in fntt, 12 px wide.
                                        If Strings.Left(st, 1) = "^" Then       '「2もしくは常用対数の底を上付き」なら
                                            pg.DrawString("2", fntt, Brushes.Black, xx + x22 + 3, yy)
                                            x22 = x22 + 12
                                            bsu = bsu + 1
                                        Else
                                            ' "#num/den#" is split at "/" into a2 (numerator) and
                                            ' at the closing "#" into a3 (denominator). Spaces,
                                            ' including a full-width one, are appended so the
                                            ' passes skipped by consuming the block still find
                                            ' characters.
                                            If Strings.Left(st, 1) = "#" Then       '「分数」なら
                                                st = st.Remove(0, 1) & " "
                                                ax = st.IndexOf("/")
                                                a2 = Strings.Left(st, ax)
                                                st = st.Remove(0, ax + 1) & "   　  "
                                                ax = st.IndexOf("#")
                                                a3 = Strings.Left(st, ax)
                                                st = st.Remove(0, ax) & "    　 " & Space(a2.Length + a3.Length)

                                                ' A zero numerator prints only "0". A denominator of
                                                ' "1" prints the numerator inline at 15 px per
                                                ' character.
                                                If a2 = "0" Then
                                                    pg.DrawString("0", fnt, Brushes.Black, xx + x22, yy)
                                                    x22 = x22 + 15
                                                    bsu = bsu + 1
                                                Else
                                                    If a3 = "1" Then
                                                        pg.DrawString(a2, fnt, Brushes.Black, xx + x22, yy)
                                                        x22 = x22 + a2.Length * 15
                                                        bsu = bsu + a2.ToString().Length
                                                    Else
                                                        ' A shorter numerator is centred by k1 = 7 px per
                                                        ' extra denominator character. Example "#1/12#": k1
                                                        ' = 7, sx = 31, the bar runs from cursor+5 to
                                                        ' cursor+43, the cursor advances 43 px, and bsu
                                                        ' grows by 3.
                                                        If a2.ToString().Length < a3.ToString().Length Then
                                                            k1 = (a3.ToString().Length - a2.ToString().Length) * 7

                                                            ' A numerator of exactly "x" uses fntcc raised 5 px
                                                            ' more, matching how lowercase letters are drawn
                                                            ' elsewhere.
                                                            If a2 = "x" Then
                                                                pg.DrawString(a2.ToString(), fntcc, Brushes.Black, xx + x22 + 5 + k1, yy - 12 - 5)
                                                            Else
                                                                pg.DrawString(a2.ToString(), fnt, Brushes.Black, xx + x22 + 5 + k1, yy - 12)
                                                            End If
                                                            pg.DrawString(a3.ToString(), fnt, Brushes.Black, xx + x22 + 5, 23 + yy - 12)
                                                            sx = a3.ToString().Length * 13 + 5
                                                            pg.DrawLine(pen1b, xx + x22 + 5, 25 + yy - 12, xx + x22 + sx + 7, 25 + yy - 12)
                                                            x22 = x22 + sx + 7 + 5
                                                            bsu = bsu + a3.ToString().Length + 1
                                                        Else
                                                            ' A numerator at least as long as the denominator is
                                                            ' drawn one character at a time so "√" and "Æ"
                                                            ' inside it get special handling.
                                                            k1 = (a2.ToString().Length - a3.ToString().Length) * 7
                                                            mx = xx + x22 + 5
                                                            mx1 = 0
                                                            sx = 0
                                                            my = 0
                                                            px = 0
                                                            x23 = 0
                                                            For l As Integer = 0 To a2.Length - 1
                                                                ' After a √ in the numerator, sx marks the overline
                                                                ' start, mx1 adds 6 px to the bar and the cursor
                                                                ' advance, and px shifts the denominator 2 px right.
                                                                If a2.Substring(l, 1) = "√" Then
                                                                    pg.DrawString("√", fnt, Brushes.Black, mx, yy - 12)
                                                                    sx = mx + 15 + 5
                                                                    mx = mx + 15 + 2
                                                                    mx1 = 6
                                                                    px = 2
                                                                Else
                                                                    If a2.Substring(l, 1) = "Æ" Then       '「プラスマイナス」なら
                                                                        pg.DrawString("+", fnt, Brushes.Black, mx, yy - 14)
                                                                        pg.DrawString("-", fnt, Brushes.Black, mx, yy - 4)
                                                                        mx = mx + 14
                                                                    Else
                                                                        pg.DrawString(a2.Substring(l, 1), fnt, Brushes.Black, mx, yy - 12)
                                                                        mx = mx + 14
                                                                    End If
                                                                    ' Once a √ has been seen, each later "+" or "-" sets
                                                                    ' x23 to 5 px right of that sign's left edge. The
                                                                    ' last such sign ends the overline.
                                                                    If mx1 = 6 Then
                                                                        If a2.Substring(l, 1) = "+" Or a2.Substring(l, 1) = "-" Then
                                                                            x23 = mx + 5 - 14
                                                                        End If
                                                                    End If
                                                                End If
                                                            Next
                                                            ' Example "#√2+1/3#": with start m0, sx = m0+20, "+"
                                                            ' is drawn at m0+31 so x23 = m0+36, and my = m0+64.
                                                            ' The overline therefore spans m0+20 to m0+36,
                                                            ' covering only the 2.
                                                            If mx1 = 6 Then
                                                                my = mx + 5
                                                                If my > x23 And x23 > 0 Then
                                                                    pg.DrawLine(pen1b, sx, yy - 11, x23, yy - 11)
                                                                Else
                                                                    pg.DrawLine(pen1b, sx, yy - 11, my, yy - 11)
                                                                End If
                                                            End If

                                                            ' The denominator is offset by k1 + px to sit
                                                            ' centred under the numerator. The bar length is 13
                                                            ' px per numerator character plus 5, then 7 and mx1
                                                            ' more.
                                                            pg.DrawString(a3.ToString(), fnt, Brushes.Black, xx + x22 + 5 + k1 + px, 23 + yy - 12)
                                                            sx = a2.ToString().Length * 13 + 5
                                                            pg.DrawLine(pen1b, xx + x22 + 5, 25 + yy - 12, xx + x22 + sx + 7 + mx1, 25 + yy - 12)

                                                            x22 = x22 + sx + 7 + 5 + mx1
                                                            bsu = bsu + a2.ToString().Length + 1
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                ' Any other character is drawn in fnt at the cursor.
                                                pg.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x22, yy)
                                                ' A character whose LenB equals its length advances
                                                ' 14 px and one unit. Others count two units and
                                                ' advance 28 px, except "°" at 12 px.
                                                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then   '「半角文字1個なら
                                                    x22 = x22 + 14
                                                    bsu = bsu + 1
                                                Else
                                                    If Strings.Left(st, 1) = "°" Then
                                                        x22 = x22 + 12
                                                    Else
                                                        x22 = x22 + 28
                                                    End If
                                                    bsu = bsu + 2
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

            ' Example su = 10: the line breaks once bsu reaches 20 or x22 passes 270 px.
            If bsu >= su * 2 Or x22 > 27 * su Then
                ' The current character is still at the front of st, so Mid(st, 2, 1) is the next
                ' one. A following period or comma is drawn at the end of this line. Appending a
                ' space and removing one character makes the Remove below drop that punctuation,
                ' so it is not repeated at the start of the next line.
                If Strings.Mid(st, 2, 1) = "。" Or Strings.Mid(st, 2, 1) = "，" Or Strings.Mid(st, 2, 1) = "," Or Strings.Mid(st, 2, 1) = "｡" Then          'ピリオド・カンマを前の行の末尾へ
                    pg.DrawString(Strings.Mid(st, 2, 1), fnt, Brushes.Black, xx + x22, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                k1 = x22
                ' Each new line restarts the width count and the pixel cursor at xx and moves down
                ' by ck.
                bsu = 0
                yy = yy + ck
                x22 = 0
            End If
            ' Drops the character just handled, or the closing marker that a block branch left at
            ' the front of st.
            st = st.Remove(0, 1)
        Next
    End Sub


End Class
