' Renders a marked-up string onto a GDI+ Graphics surface, drawing lower-case letters, superscript
' digits, ±, radicals, arcs, fractions and narrow or wide characters, each with its own font,
' offset and advance, and wrapping onto rows 40 px apart. gyou4 and gyou2 share the same parsing
' and layout and differ only in drawing to g4 or to g. Both consume st from the front with one
' removal per pass, while a marker group is swallowed in a single pass and padded back so the
' fixed pass count still finds characters to remove. Both use the form's fonts fnt, fntcc, fntt
' and fnti and the pen pen1b as they stand.
Partial Public Class Form11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws st on g4 from (xx, yy + 12) and wraps once a row reaches su two-unit characters. px is
    ''' the x advance within the current row and suu is that row's width in units. Both reset at
    ''' each wrap. The loop runs once per character of the original st, so trailing padding spaces
    ''' are drawn too, and they still advance px and suu and can force a wrap.
    ''' </summary>
    Public Sub gyou4(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim suu As Integer
        Dim px As Integer
        ' Row height: each wrap moves yy down by this much.
        Dim py As Integer = 40
        Dim ecc As Integer
        ' CClen marks where a root's overbar stops at a later + or - in a fraction numerator, and
        ' stays 0 if there is none.
        Dim CClen As Integer
        Dim Klen As Integer

        Dim numerator As String
        Dim denominator As String
        Dim pos As Integer
        ' Centring shift for the shorter half of a fraction, 7 px per character of length
        ' difference.
        Dim sabun As Integer
        Dim barLen As Integer
        ' Becomes 6 once a fraction numerator contains √, which widens the fraction bar and the
        ' advance.
        Dim rootWiden As Integer
        Dim numX As Integer
        Dim rootStart As Integer
        Dim rootEnd As Integer
        Dim marked As String
        Dim pad As String

        Dim l As Integer

        ' Shifts the whole layout 12 px down, so fraction numerators, drawn at yy - 12, start at
        ' the caller's own y.
        yy = 12 + yy

        px = 0
        suu = 0

        ' The pass count is fixed here from the original length, although st grows and shrinks
        ' inside the loop.
        l = st.Length

        For i = 1 To l

            '英字
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                ' Lower-case letters are drawn one at a time in fntcc, 6 px above the body text. m
                ' and w get 22 px and the rest get 15, each counting as one unit.
                g4.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + px, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    px += 22
                Else
                    px += 15
                End If
                suu += 1
                '三乗記号
            ElseIf Strings.Left(st, 1) = "~" Then
                ' Draws the digit 3 in fntt, 3 px right of the cursor at body height. The ^ branch
                ' does the same with 2.
                g4.DrawString("3", fntt, Brushes.Black, xx + px + 3, yy)
                px += 12
                suu += 1
            Else
                If Strings.Left(st, 1) = "&" Then
                    ' The marker is dropped and three spaces are added. After the Remove below,
                    ' the closing & sits at the front and the Remove at the end of the pass
                    ' deletes it, so this pass eats len + 2 characters. The len + 2 spaces in pad
                    ' give that back, so later passes still have a character to remove.
                    st = st.Remove(0, 1) + "   "
                    ' pos is the closing & now that the opening one is gone. Without a closing &,
                    ' IndexOf gives -1 and Left throws.
                    pos = st.IndexOf("&")
                    marked = Strings.Left(st, pos)
                    pad = ""
                    For j = 1 To marked.Length + 2
                        pad += " "
                    Next
                    st = st.Remove(0, pos) + pad
                    ' The √ sits 3 px into the cursor and the radicand 19 px after it, both in fnt
                    ' at body height.
                    g4.DrawString("√", fnt, Brushes.Black, xx + px + 3, yy)
                    g4.DrawString(marked, fnt, Brushes.Black, xx + px + 3 + 19, yy)
                    ' The group advances 16 px per character plus 24 for the sign, and counts one
                    ' unit per character plus one. For &3& px grows by 40.
                    px += marked.Length * 16 + 24
                    suu += marked.Length + 1
                    ' The overbar at yy + 1 covers the last Length * 16 px of the new advance. For
                    ' &3& it runs from old px + 24 to old px + 40, just past where the radicand
                    ' began at old px + 22.
                    g4.DrawLine(pen1b, xx + px - marked.Length * 16, yy + 1, xx + px, yy + 1)

                Else
                    ' An @ group uses the same padding scheme as &, but it is drawn as one plain
                    ' string in fnt at body height, 16 px and one unit per character. Lower-case
                    ' letters inside it therefore skip the fntcc path.
                    If Strings.Left(st, 1) = "@" Then
                        st = st.Remove(0, 1) + "   "
                        pos = st.IndexOf("@")
                        marked = Strings.Left(st, pos)
                        pad = ""
                        For j = 1 To marked.Length + 2
                            pad += " "
                        Next
                        st = st.Remove(0, pos) + pad
                        g4.DrawString(marked, fnt, Brushes.Black, xx + px + 3, yy)
                        px += marked.Length * 16
                        suu += marked.Length
                    Else
                        ' A ¢ group is drawn like an @ group and then gets an arc above it.
                        If Strings.Left(st, 1) = "¢" Then
                            st = st.Remove(0, 1) + "   "
                            pos = st.IndexOf("¢")
                            marked = Strings.Left(st, pos)
                            pad = ""
                            For j = 1 To marked.Length + 2
                                pad += " "
                            Next
                            st = st.Remove(0, pos) + pad
                            g4.DrawString(marked, fnt, Brushes.Black, xx + px + 3, yy)
                            px += marked.Length * 16
                            suu += marked.Length
                            ' DrawArc angles run clockwise from the x axis, so 185 to 355 degrees
                            ' traces the top half of the ellipse. Two characters use a 24 x 10 box
                            ' ending at the new px, centred 12 px back. Other lengths use a 40 px
                            ' box; for three characters it ends 1 px before px and centres 21 px
                            ' back.
                            If marked.Length = 2 Then
                                g4.DrawArc(pen1b, xx + px - marked.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                            Else
                                g4.DrawArc(pen1b, xx + px - marked.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                            End If
                            '漢字1文字
                        Else
                            ' A £ group is drawn as one string in fnti. The advance depends on how
                            ' LenB compares with Length.
                            If Strings.Left(st, 1) = "£" Then
                                st = st.Remove(0, 1) + "   "
                                pos = st.IndexOf("£")
                                marked = Strings.Left(st, pos)
                                pad = ""
                                For j = 1 To marked.Length + 2
                                    pad += " "
                                Next
                                st = st.Remove(0, pos) + pad
                                g4.DrawString(marked, fnti, Brushes.Black, xx + px + 3, yy)
                                ' When LenB equals Length, each character takes 14 px and one
                                ' unit. Otherwise d = LenB - Length characters take 32 px and the
                                ' other Length - d take 14 px. With Length 3 and LenB 5, d is 2,
                                ' giving 2 * 32 + 1 * 14 = 78 px.
                                If marked.Length = LenB(marked) Then
                                    px += marked.Length * 14
                                    suu += marked.Length
                                Else
                                    px += (LenB(marked) - marked.Length) * 32 + (marked.Length - (LenB(marked) - marked.Length)) * 14
                                    ' The unit count adds d plus half of the other Length - d
                                    ' characters. A half left over is rounded when it is stored
                                    ' back into the Integer suu. With Length 3 and LenB 5, this
                                    ' adds 2.5.
                                    suu += (LenB(marked) - marked.Length) + (marked.Length - (LenB(marked) - marked.Length)) / 2
                                End If
                                '±
                            Else
                                ' ± is a + raised 2 px over a - lowered 8 px at the same x. It
                                ' advances 17 px and counts one unit.
                                If Strings.Left(st, 1) = "Æ" Then
                                    g4.DrawString("+", fnt, Brushes.Black, xx + px + 3, yy - 2)
                                    g4.DrawString("-", fnt, Brushes.Black, xx + px + 3, yy + 8)
                                    px += 17
                                    suu += 1
                                    '二乗記号
                                Else
                                    If Strings.Left(st, 1) = "^" Then
                                        ' Squared mark: the digit 2 in fntt, handled like the ~
                                        ' case.
                                        g4.DrawString("2", fntt, Brushes.Black, xx + px + 3, yy)
                                        px += 12
                                        suu += 1
                                    Else
                                        '分数
                                        If Strings.Left(st, 1) = "#" Then
                                            ' The numerator runs up to "/" and the denominator up
                                            ' to the closing "#". Both must be present, since Left
                                            ' rejects the -1 that IndexOf returns otherwise. The
                                            ' "#" is left at the front for the end-of-pass Remove.
                                            ' The 13 padding characters, two of them full-width
                                            ' spaces, and one more space per numerator and
                                            ' denominator character leave st longer than the
                                            ' passes need.
                                            st = st.Remove(0, 1) + " "
                                            pos = st.IndexOf("/")
                                            numerator = Strings.Left(st, pos)
                                            ' Removing pos + 1 characters drops the numerator
                                            ' together with its slash.
                                            st = st.Remove(0, pos + 1) + "   　  "
                                            pos = st.IndexOf("#")
                                            denominator = Strings.Left(st, pos)
                                            st = st.Remove(0, pos) + "    　 " + Space(numerator.Length + denominator.Length)
                                            ' A numerator of 0 reduces the whole fraction to a
                                            ' plain 0, whatever the denominator, as one unit of 15
                                            ' px.
                                            If numerator = "0" Then
                                                g4.DrawString("0", fnt, Brushes.Black, xx + px, yy)
                                                px += 15
                                                suu += 1
                                            Else
                                                ' A denominator of 1 draws only the numerator,
                                                ' inline at 15 px per character, so #5/1# shows 5.
                                                If denominator = "1" Then
                                                    g4.DrawString(numerator, fnt, Brushes.Black, xx + px, yy)
                                                    px += numerator.Length * 15
                                                    suu += numerator.ToString.Length
                                                Else
                                                    ' A longer denominator pushes the numerator right by
                                                    ' sabun to centre it; for 1/12 sabun is 7. A lone x
                                                    ' numerator is raised a further 5 px.
                                                    If numerator.ToString.Length < denominator.ToString.Length Then
                                                        sabun = (denominator.ToString.Length - numerator.ToString.Length) * 7
                                                        If numerator = "x" Then
                                                            g4.DrawString(numerator.ToString, fnt, Brushes.Black, xx + px + 5 + sabun, yy - 12 - 5)
                                                        Else
                                                            g4.DrawString(numerator.ToString, fnt, Brushes.Black, xx + px + 5 + sabun, yy - 12)
                                                        End If
                                                        ' The denominator starts at the fraction's left
                                                        ' edge, 23 px below the numerator.
                                                        g4.DrawString(denominator.ToString, fnt, Brushes.Black, xx + px + 5, 23 + yy - 12)
                                                        barLen = denominator.ToString.Length * 13 + 5
                                                        ' The bar sits at yy + 13, between the numerator at
                                                        ' yy - 12 and the denominator at yy + 11. It spans
                                                        ' px + 5 to px + barLen + 7, so for 1/12 it runs 5 to
                                                        ' 38 and px advances 43.
                                                        g4.DrawLine(pen1b, xx + px + 5, 25 + yy - 12, xx + px + barLen + 7, 25 + yy - 12)
                                                        px += barLen + 7 + 5
                                                        ' The fraction counts as its longer part plus one
                                                        ' unit.
                                                        suu += denominator.ToString.Length + 1
                                                    Else
                                                        ' Otherwise the numerator is at least as long, and
                                                        ' sabun now shifts the denominator right to sit
                                                        ' under it.
                                                        sabun = (numerator.ToString.Length - denominator.ToString.Length) * 7
                                                        numX = xx + px + 5
                                                        rootWiden = 0
                                                        rootStart = 0
                                                        rootEnd = 0
                                                        ecc = 0
                                                        CClen = 0
                                                        ' The numerator is drawn one character at a time, 14
                                                        ' px apart, so a √ inside it can get its own
                                                        ' overbar. A √ moves the cursor 17 px, starts the
                                                        ' overbar 20 px after the glyph, widens the fraction
                                                        ' by rootWiden = 6 and shifts the denominator right by
                                                        ' ecc = 2.
                                                        For k = 0 To numerator.Length - 1
                                                            If numerator.Substring(k, 1) = "√" Then
                                                                g4.DrawString("√", fnt, Brushes.Black, numX, yy - 12)
                                                                rootStart = numX + 15 + 5
                                                                numX = numX + 15 + 2
                                                                rootWiden = 6
                                                                ecc = 2
                                                            Else
                                                                ' A ± inside the numerator is stacked as it is
                                                                ' inline, 2 px above and 8 px below the numerator's
                                                                ' y.
                                                                If numerator.Substring(k, 1) = "Æ" Then
                                                                    g4.DrawString("+", fnt, Brushes.Black, numX, yy - 14)
                                                                    g4.DrawString("-", fnt, Brushes.Black, numX, yy - 4)
                                                                    numX = numX + 14

                                                                Else
                                                                    g4.DrawString(numerator.Substring(k, 1), fnt, Brushes.Black, numX, yy - 12)
                                                                    numX = numX + 14
                                                                End If
                                                                ' After a √, each later + or - sets CClen to its own
                                                                ' x + 5, so CClen ends at the last such sign.
                                                                If rootWiden = 6 Then
                                                                    If numerator.Substring(k, 1) = "+" Or numerator.Substring(k, 1) = "-" Then
                                                                        CClen = numX + 5 - 14
                                                                    End If
                                                                End If
                                                            End If

                                                        Next
                                                        ' For numerator √3+1 with numX starting at n, the 3
                                                        ' lands at n + 17, + at n + 31 and 1 at n + 45. That
                                                        ' gives rootStart n + 20, CClen n + 36 and rootEnd n
                                                        ' + 64, so the overbar covers only the 3.
                                                        If rootWiden = 6 Then
                                                            rootEnd = numX + 5
                                                            ' When no sign follows the √, CClen stays 0 and the
                                                            ' bar runs to 5 px past the last numerator
                                                            ' character.
                                                            If rootEnd > CClen And CClen > 0 Then
                                                                g4.DrawLine(pen1b, rootStart, yy - 11, CClen, yy - 11)
                                                            Else
                                                                g4.DrawLine(pen1b, rootStart, yy - 11, rootEnd, yy - 11)
                                                            End If
                                                        End If
                                                        ' The denominator is centred with sabun and moved
                                                        ' right by ecc when the numerator holds a root. A
                                                        ' lone x uses fntcc and sits 5 px higher.
                                                        If denominator = "x" Then
                                                            g4.DrawString(denominator.ToString, fntcc, Brushes.Black, xx + px + 5 + sabun + ecc, 23 + yy - 12 - 5)
                                                        Else
                                                            g4.DrawString(denominator.ToString, fnt, Brushes.Black, xx + px + 5 + sabun + ecc, 23 + yy - 12)
                                                        End If
                                                        ' barLen comes from numerator.Length, which counts
                                                        ' the √ as one character. For #√3+1/2#, barLen is
                                                        ' 57, the bar runs from px + 5 to px + 70 and px
                                                        ' advances 75.
                                                        barLen = numerator.ToString.Length * 13 + 5
                                                        g4.DrawLine(pen1b, xx + px + 5, 25 + yy - 12, xx + px + barLen + 7 + rootWiden, 25 + yy - 12)
                                                        px += barLen + 7 + 5 + rootWiden
                                                        suu += numerator.ToString.Length + 1
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Any other character is drawn in fnt at body height.
                                            g4.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + px, yy)
                                            ' A character whose Length equals its LenB takes 14 px
                                            ' and one unit. Any other takes two units and 28 px,
                                            ' except ° which advances only 12.
                                            If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                px += 14
                                                suu += 1
                                            Else
                                                If Strings.Left(st, 1) = "°" Then
                                                    px += 12
                                                Else
                                                    px += 28
                                                End If
                                                suu += 2
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' The wrap test runs after the item is drawn, so a wide item or a fraction can overrun
            ' the row before the break. With su = 10 the row ends once 20 units are counted or px
            ' passes 270.
            If suu >= su * 2 Or px > 27 * su Then
                ' Mid(st, 2, 1) is the character after the one just handled, because st still
                ' starts with that character or with a closing marker. A full stop or comma there
                ' is drawn at the end of this row rather than opening the next one.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g4.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + px, yy)
                    ' Appending a space and dropping the front keeps the length the same, so the
                    ' end-of-pass Remove deletes the punctuation and it is not drawn twice.
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                Klen = px
                suu = 0
                ' The next row starts 40 px lower, back at xx.
                yy = yy + py
                px = 0
            End If
            ' Each pass removes exactly one character here. Marker groups depend on their closing
            ' marker being at the front at this point.
            st = st.Remove(0, 1)

        Next
    End Sub

    ''' <summary>
    ''' Lays out st exactly as gyou4 does but draws on g rather than g4, so each offset and advance
    ''' below matches its counterpart there.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim suu As Integer
        Dim px As Integer
        Dim py As Integer = 40
        Dim ecc As Integer
        Dim CClen As Integer
        Dim Klen As Integer

        Dim numerator As String
        Dim denominator As String
        Dim pos As Integer
        Dim sabun As Integer
        Dim barLen As Integer
        Dim rootWiden As Integer
        Dim numX As Integer
        Dim rootStart As Integer
        Dim rootEnd As Integer
        Dim marked As String
        Dim pad As String

        Dim l As Integer

        ' As in gyou4, body text sits 12 px below the caller's y.
        yy = 12 + yy

        px = 0
        suu = 0

        l = st.Length

        For i = 1 To l

            '英字
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + px, yy - 6)
                ' For example, "mx" advances 22 + 15 = 37 px and counts 2 units.
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    px += 22
                Else
                    px += 15
                End If
                suu += 1
                '三乗記号
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + px + 3, yy)
                px += 12
                suu += 1
            Else
                If Strings.Left(st, 1) = "&" Then
                    ' For st = "&2&+1", this leaves "2&+1" plus three spaces, with pos 1 and
                    ' marked "2".
                    st = st.Remove(0, 1) + "   "
                    pos = st.IndexOf("&")
                    marked = Strings.Left(st, pos)
                    pad = ""
                    For j = 1 To marked.Length + 2
                        pad += " "
                    Next
                    ' The example becomes "&+1" followed by six spaces, and the end-of-pass Remove
                    ' leaves "+1" at the front for the next pass.
                    st = st.Remove(0, pos) + pad
                    g.DrawString("√", fnt, Brushes.Black, xx + px + 3, yy)
                    g.DrawString(marked, fnt, Brushes.Black, xx + px + 3 + 19, yy)
                    ' For &12&, px grows by 2 * 16 + 24 = 56 and suu by 3.
                    px += marked.Length * 16 + 24
                    suu += marked.Length + 1
                    g.DrawLine(pen1b, xx + px - marked.Length * 16, yy + 1, xx + px, yy + 1)

                Else
                    If Strings.Left(st, 1) = "@" Then
                        st = st.Remove(0, 1) + "   "
                        pos = st.IndexOf("@")
                        marked = Strings.Left(st, pos)
                        pad = ""
                        For j = 1 To marked.Length + 2
                            pad += " "
                        Next
                        st = st.Remove(0, pos) + pad
                        g.DrawString(marked, fnt, Brushes.Black, xx + px + 3, yy)
                        ' For example, @ab@ advances 32 px and counts 2 units.
                        px += marked.Length * 16
                        suu += marked.Length
                    Else
                        If Strings.Left(st, 1) = "¢" Then
                            st = st.Remove(0, 1) + "   "
                            pos = st.IndexOf("¢")
                            marked = Strings.Left(st, pos)
                            pad = ""
                            For j = 1 To marked.Length + 2
                                pad += " "
                            Next
                            st = st.Remove(0, pos) + pad
                            g.DrawString(marked, fnt, Brushes.Black, xx + px + 3, yy)
                            px += marked.Length * 16
                            suu += marked.Length
                            ' For ¢AB¢, px grows by 32 and the arc box covers the last 24 px of
                            ' that advance.
                            If marked.Length = 2 Then
                                g.DrawArc(pen1b, xx + px - marked.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                            Else
                                g.DrawArc(pen1b, xx + px - marked.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                            End If
                            '漢字1文字
                        Else
                            If Strings.Left(st, 1) = "£" Then
                                st = st.Remove(0, 1) + "   "
                                pos = st.IndexOf("£")
                                marked = Strings.Left(st, pos)
                                pad = ""
                                For j = 1 To marked.Length + 2
                                    pad += " "
                                Next
                                st = st.Remove(0, pos) + pad
                                g.DrawString(marked, fnti, Brushes.Black, xx + px + 3, yy)
                                ' Three characters whose Length equals their LenB advance 42 px
                                ' and count 3 units.
                                If marked.Length = LenB(marked) Then
                                    px += marked.Length * 14
                                    suu += marked.Length
                                Else
                                    px += (LenB(marked) - marked.Length) * 32 + (marked.Length - (LenB(marked) - marked.Length)) * 14
                                    suu += (LenB(marked) - marked.Length) + (marked.Length - (LenB(marked) - marked.Length)) / 2
                                End If
                                '±
                            Else
                                If Strings.Left(st, 1) = "Æ" Then
                                    g.DrawString("+", fnt, Brushes.Black, xx + px + 3, yy - 2)
                                    g.DrawString("-", fnt, Brushes.Black, xx + px + 3, yy + 8)
                                    px += 17
                                    suu += 1
                                    '二乗記号
                                Else
                                    If Strings.Left(st, 1) = "^" Then
                                        g.DrawString("2", fntt, Brushes.Black, xx + px + 3, yy)
                                        px += 12
                                        suu += 1
                                    Else
                                        '分数
                                        If Strings.Left(st, 1) = "#" Then
                                            ' For st = "#1/3#x", this leaves "1/3#x " with the
                                            ' slash at index 1.
                                            st = st.Remove(0, 1) + " "
                                            pos = st.IndexOf("/")
                                            numerator = Strings.Left(st, pos)
                                            st = st.Remove(0, pos + 1) + "   　  "
                                            pos = st.IndexOf("#")
                                            denominator = Strings.Left(st, pos)
                                            ' In the example, st now begins "#x", so the x is
                                            ' handled on the next pass, once the # is removed.
                                            st = st.Remove(0, pos) + "    　 " + Space(numerator.Length + denominator.Length)
                                            If numerator = "0" Then
                                                g.DrawString("0", fnt, Brushes.Black, xx + px, yy)
                                                px += 15
                                                suu += 1
                                            Else
                                                If denominator = "1" Then
                                                    g.DrawString(numerator, fnt, Brushes.Black, xx + px, yy)
                                                    px += numerator.Length * 15
                                                    suu += numerator.ToString.Length
                                                Else
                                                    ' #1/3# has equal lengths, so it takes the else
                                                    ' branch: the numerator is drawn character by
                                                    ' character with sabun 0, the bar runs to px + 25
                                                    ' and px advances 30.
                                                    If numerator.ToString.Length < denominator.ToString.Length Then
                                                        sabun = (denominator.ToString.Length - numerator.ToString.Length) * 7
                                                        If numerator = "x" Then
                                                            g.DrawString(numerator.ToString, fnt, Brushes.Black, xx + px + 5 + sabun, yy - 12 - 5)
                                                        Else
                                                            g.DrawString(numerator.ToString, fnt, Brushes.Black, xx + px + 5 + sabun, yy - 12)
                                                        End If
                                                        g.DrawString(denominator.ToString, fnt, Brushes.Black, xx + px + 5, 23 + yy - 12)
                                                        barLen = denominator.ToString.Length * 13 + 5
                                                        g.DrawLine(pen1b, xx + px + 5, 25 + yy - 12, xx + px + barLen + 7, 25 + yy - 12)
                                                        ' For #1/100#, sabun is 14 and barLen 44, so the bar
                                                        ' ends at px + 51, px advances 56 and suu grows by
                                                        ' 4.
                                                        px += barLen + 7 + 5
                                                        suu += denominator.ToString.Length + 1
                                                    Else
                                                        sabun = (numerator.ToString.Length - denominator.ToString.Length) * 7
                                                        numX = xx + px + 5
                                                        rootWiden = 0
                                                        rootStart = 0
                                                        rootEnd = 0
                                                        ecc = 0
                                                        CClen = 0
                                                        For k = 0 To numerator.Length - 1
                                                            ' For #2√3/3#: 2 at px + 5, √ at px + 19 with
                                                            ' rootStart px + 39, 3 at px + 36. That gives
                                                            ' rootEnd px + 55 and an overbar over the 3 alone.
                                                            If numerator.Substring(k, 1) = "√" Then
                                                                g.DrawString("√", fnt, Brushes.Black, numX, yy - 12)
                                                                rootStart = numX + 15 + 5
                                                                numX = numX + 15 + 2
                                                                rootWiden = 6
                                                                ecc = 2
                                                            Else
                                                                If numerator.Substring(k, 1) = "Æ" Then
                                                                    g.DrawString("+", fnt, Brushes.Black, numX, yy - 14)
                                                                    g.DrawString("-", fnt, Brushes.Black, numX, yy - 4)
                                                                    numX = numX + 14

                                                                Else
                                                                    g.DrawString(numerator.Substring(k, 1), fnt, Brushes.Black, numX, yy - 12)
                                                                    numX = numX + 14
                                                                End If
                                                                If rootWiden = 6 Then
                                                                    If numerator.Substring(k, 1) = "+" Or numerator.Substring(k, 1) = "-" Then
                                                                        CClen = numX + 5 - 14
                                                                    End If
                                                                End If
                                                            End If

                                                        Next
                                                        If rootWiden = 6 Then
                                                            rootEnd = numX + 5
                                                            If rootEnd > CClen And CClen > 0 Then
                                                                g.DrawLine(pen1b, rootStart, yy - 11, CClen, yy - 11)
                                                            Else
                                                                g.DrawLine(pen1b, rootStart, yy - 11, rootEnd, yy - 11)
                                                            End If
                                                        End If
                                                        If denominator = "x" Then
                                                            g.DrawString(denominator.ToString, fntcc, Brushes.Black, xx + px + 5 + sabun + ecc, 23 + yy - 12 - 5)
                                                        Else
                                                            g.DrawString(denominator.ToString, fnt, Brushes.Black, xx + px + 5 + sabun + ecc, 23 + yy - 12)
                                                        End If
                                                        ' For #2√3/3#, barLen is 44 and the bar runs from px
                                                        ' + 5 to px + 57. The denominator sits at px + 21
                                                        ' through sabun 14 and ecc 2, and px advances 62.
                                                        barLen = numerator.ToString.Length * 13 + 5
                                                        g.DrawLine(pen1b, xx + px + 5, 25 + yy - 12, xx + px + barLen + 7 + rootWiden, 25 + yy - 12)
                                                        px += barLen + 7 + 5 + rootWiden
                                                        suu += numerator.ToString.Length + 1
                                                    End If
                                                End If
                                            End If
                                        Else
                                            g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + px, yy)
                                            ' With su = 5, a run of characters at 14 px and one
                                            ' unit each wraps after the tenth, where suu reaches
                                            ' 10 and px reaches 140, past 135.
                                            If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                px += 14
                                                suu += 1
                                            Else
                                                If Strings.Left(st, 1) = "°" Then
                                                    px += 12
                                                Else
                                                    px += 28
                                                End If
                                                suu += 2
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' With su = 3, characters at 28 px and two units each fill a row after three of them,
            ' when suu reaches 6 and px reaches 84.
            If suu >= su * 2 Or px > 27 * su Then
                ' With su = 3, three such characters followed by "。" put the full stop at px 84 on
                ' the first row instead of at the start of the second.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + px, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                Klen = px
                suu = 0
                yy = yy + py
                px = 0
            End If
            ' As in gyou4, this is the only removal in an ordinary pass.
            st = st.Remove(0, 1)

        Next
    End Sub
End Class
