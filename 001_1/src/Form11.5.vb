' Draws text and geometry onto the form's graphics surfaces: gyou23 lays out a string that mixes
' plain text with inline maths markup onto g3, wrapping it into rows; twoone finds the foot of the
' perpendicular from a point to a line and can draw that perpendicular with a right-angle mark on
' g; senho3 draws a curved dimension arc between two points on g and writes a length or caption
' beside it. All three share the form's g3/g surfaces, fonts (fnt, fntcc, fntt, fnt1) and pens
' (pen1b, pen2b), which must be set up before any call. The routines do not call each other, and
' each draws directly rather than returning an image.
Partial Public Class Form11
    Inherits Form

    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)  '文字を配置

        ' suu1 is the pixel offset from xx within the current row; suu2 counts width units (1 for
        ' a narrow character, 2 for a wide one) and drives wrapping.
        Dim suu1 As Integer, suu2 As Integer
        ' Vertical distance in pixels between wrapped rows.
        Dim gmax As Integer = 40
        Dim syo As String, bun As String
        Dim masu3 As Integer
        Dim syoS As Integer, bunS As Integer
        Dim syoSs As String
        Dim rut As Integer, rutS As Integer, rutE As Integer, rutH As Integer, rutF As Integer
        ' Shifts the baseline down 12 px so raised parts such as fraction numerators (drawn at yy
        ' - 12) stay below the caller's y.
        yy = 12 + yy
        suu1 = 0
        suu2 = 0
        ' The bound is fixed from the original length, so branches that eat several characters pad
        ' st with spaces; the text that remains is drawn first, and the group's extra characters
        ' become blank passes at the end of the string, each advancing like a narrow character.
        For nn = 1 To st.Length
            ' Lowercase letters use fntcc drawn 6 px higher; "m" and "w" get 22 px, other letters
            ' 15 px.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then '英数字の場合
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + suu1, yy - 6)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    suu1 = suu1 + 22
                Else

                    suu1 = suu1 + 15
                End If


                suu2 = suu2 + 1
            Else

                ' "~" draws a "3" in the small font fntt and takes 12 px.
                If Microsoft.VisualBasic.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + suu1 + 3, yy)
                    suu1 = suu1 + 12
                    suu2 = suu2 + 1
                Else

                    ' "&…&" is a radical: the text between the two markers goes under a "√". For
                    ' "&12&", syo = "12", the pen advances 2 * 16 + 24 = 56 px and the count by 3.
                    If Microsoft.VisualBasic.Left(st, 1) = "&" Then
                        st = st.Remove(0, 1) & "   "
                        syoS = st.IndexOf("&")
                        syo = Microsoft.VisualBasic.Left(st, syoS)
                        syoSs = ""
                        For j = 1 To syo.Length + 2
                            syoSs &= " "
                        Next
                        st = st.Remove(0, syoS) + syoSs
                        'ルート、ルート中の数値の表示
                        g3.DrawString("√", fnt, Brushes.Black, xx + suu1 + 3, yy)
                        g3.DrawString(syo, fnt, Brushes.Black, xx + suu1 + 3 + 19, yy)
                        suu1 = suu1 + syo.Length * 16 + 24
                        suu2 = suu2 + syo.Length + 1
                        ' The overline spans the last syo.Length * 16 px just advanced, i.e. over
                        ' the radicand only.
                        g3.DrawLine(pen1b, xx + suu1 - syo.Length * 16, yy + 1, xx + suu1, yy + 1)
                    Else

                        ' "@…@" draws the enclosed text in one call with fnt at 16 px per
                        ' character, so lowercase letters inside are not switched to fntcc.
                        If Microsoft.VisualBasic.Left(st, 1) = "@" Then
                            st = st.Remove(0, 1) & "   "
                            syoS = st.IndexOf("@")
                            syo = Microsoft.VisualBasic.Left(st, syoS)
                            syoSs = ""
                            For j = 1 To syo.Length + 2
                                syoSs &= " "
                            Next
                            st = st.Remove(0, syoS) + syoSs
                            g3.DrawString(syo, fnt, Brushes.Black, xx + suu1 + 3, yy)
                            suu1 = suu1 + syo.Length * 16
                            suu2 = suu2 + syo.Length
                        Else

                            ' "¢…¢" is laid out like "@…@" and then gets an arc above the text.
                            If Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                                st = st.Remove(0, 1) & "   "
                                syoS = st.IndexOf("¢")
                                syo = Microsoft.VisualBasic.Left(st, syoS)
                                syoSs = ""
                                For j = 1 To syo.Length + 2
                                    syoSs &= " "
                                Next
                                st = st.Remove(0, syoS) + syoSs
                                g3.DrawString(syo, fnt, Brushes.Black, xx + suu1 + 3, yy)
                                suu1 = suu1 + syo.Length * 16
                                suu2 = suu2 + syo.Length
                                ' The 24 × 10 ellipse sweeps from 185° to 355°, its upper half in
                                ' GDI+'s clockwise angles, and sits near the middle of the group:
                                ' its centre is at end - len * 8 + 4.
                                g3.DrawArc(pen1b, xx + suu1 - syo.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                            Else   ' ＋－の表記


                                ' "Æ" stacks a "+" 2 px above and a "-" 8 px below the baseline in
                                ' one 17 px cell.
                                If Microsoft.VisualBasic.Left(st, 1) = "Æ" Then

                                    g3.DrawString("+", fnt, Brushes.Black, xx + suu1 + 3, yy - 2)
                                    g3.DrawString("-", fnt, Brushes.Black, xx + suu1 + 3, yy + 8)
                                    suu1 = suu1 + 17
                                    suu2 = suu2 + 1
                                Else


                                    ' "^" draws a "2" in the small font, 12 px wide.
                                    If Microsoft.VisualBasic.Left(st, 1) = "^" Then
                                        g3.DrawString("2", fntt, Brushes.Black, xx + suu1 + 3, yy)
                                        suu1 = suu1 + 12
                                        suu2 = suu2 + 1
                                    Else  '分数の表記

                                        ' "#num/den#" is a fraction; a "/" and a closing "#" must
                                        ' follow, or IndexOf returns -1 and Left throws.
                                        If Microsoft.VisualBasic.Left(st, 1) = "#" Then
                                            st = st.Remove(0, 1) & " "
                                            syoS = st.IndexOf("/")
                                            syo = Microsoft.VisualBasic.Left(st, syoS)
                                            ' Drops the numerator and the "/" and pads so that the
                                            ' "#" search and the later passes have characters to
                                            ' consume.
                                            st = st.Remove(0, syoS + 1) & "   　  "
                                            bunS = st.IndexOf("#")
                                            bun = Microsoft.VisualBasic.Left(st, bunS)


                                            st = st.Remove(0, bunS) & "    　 " & Space(syoS + bunS)
                                            ' A zero numerator collapses to a plain "0" with no
                                            ' bar.
                                            If syo = "0" Then

                                                g3.DrawString("0", fnt, Brushes.Black, xx + suu1, yy)
                                                suu1 = suu1 + 15
                                                suu2 = suu2 + 1
                                            Else
                                                ' A denominator of "1" draws the numerator inline as
                                                ' an ordinary number, 15 px per character.
                                                If bun = "1" Then
                                                    g3.DrawString(syo, fnt, Brushes.Black, xx + suu1, yy)
                                                    suu1 = suu1 + syo.Length * 15
                                                    suu2 = suu2 + syo.ToString.Length
                                                Else
                                                    ' Shorter numerator: it is centred over the
                                                    ' denominator by 7 px per character of difference.
                                                    ' For "#1/12#", masu3 = 7, the numerator goes at
                                                    ' +12, the denominator digits at +5 and +20, and the
                                                    ' bar is 31 + 2 px long.
                                                    If syo.ToString.Length < bun.ToString.Length Then '分母の数が多い場合

                                                        masu3 = (bun.ToString.Length - syo.ToString.Length) * 7
                                                        If syo = "x" Then
                                                            ' An "x" numerator uses fntcc 5 px higher, matching
                                                            ' how letters are drawn elsewhere.
                                                            g3.DrawString(syo.ToString, fntcc, Brushes.Black, xx + suu1 + masu3 + 5, yy - 12 - 5)
                                                        Else
                                                            g3.DrawString(syo.ToString, fnt, Brushes.Black, xx + suu1 + masu3 + 5, yy - 12)
                                                        End If
                                                        ' The denominator is drawn one character at a time,
                                                        ' 15 px apart and 11 px below the baseline, with
                                                        ' letters in fntcc raised 5 px.
                                                        For kk = 0 To bun.Length - 1

                                                            If bun.Substring(kk, 1) >= "a" And bun.Substring(kk, 1) <= "z" Then
                                                                g3.DrawString(bun.Substring(kk, 1), fntcc, Brushes.Black, xx + suu1 + 5 + 15 * kk, 23 + yy - 12 - 5)  '分母
                                                            Else
                                                                g3.DrawString(bun.Substring(kk, 1), fnt, Brushes.Black, xx + suu1 + 5 + 15 * kk, 23 + yy - 12)  '分母
                                                            End If

                                                        Next


                                                        If rnd.Next(0, 2) > 5 Then
                                                            If bun = "x" Then
                                                                g3.DrawString(bun.ToString, fntcc, Brushes.Black, xx + suu1 + 5, 23 + yy - 12 - 5)  '分母
                                                            Else
                                                                If bun = "2x" Then
                                                                    g3.DrawString("2", fnt, Brushes.Black, xx + suu1 + 5, 23 + yy - 12)
                                                                    g3.DrawString("x", fntcc, Brushes.Black, xx + suu1 + 5 + 15, 23 + yy - 12 - 5)  '分母

                                                                Else
                                                                    If bun = "3x" Then
                                                                        g3.DrawString("3", fnt, Brushes.Black, xx + suu1 + 5, 23 + yy - 12)
                                                                        g3.DrawString("x", fntcc, Brushes.Black, xx + suu1 + 5 + 15, 23 + yy - 12 - 5)  '分母
                                                                    Else
                                                                        If bun = "x+3" Then
                                                                            g3.DrawString("x", fntcc, Brushes.Black, xx + suu1 + 5, 23 + yy - 12 - 5)
                                                                            g3.DrawString("+3", fnt, Brushes.Black, xx + suu1 + 5 + 15, 23 + yy - 12)  '分母
                                                                        Else
                                                                            If bun = "x+4" Then
                                                                                g3.DrawString("x", fntcc, Brushes.Black, xx + suu1 + 5, 23 + yy - 12 - 5)
                                                                                g3.DrawString("+4", fnt, Brushes.Black, xx + suu1 + 5 + 15, 23 + yy - 12)  '分母

                                                                            Else
                                                                                g3.DrawString(bun.ToString, fnt, Brushes.Black, xx + suu1 + 5, 23 + yy - 12)  '分母
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                        ' The bar length follows the denominator: 13 px per
                                                        ' character plus 5.
                                                        masu3 = bun.ToString.Length * 13 + 5
                                                        g3.DrawLine(pen1b, xx + suu1 + 5, 25 + yy - 12, xx + suu1 + masu3 + 7, 25 + yy - 12)
                                                        ' Advances past the bar plus a 5 px gap: 43 px for a
                                                        ' two-digit denominator.
                                                        suu1 = suu1 + masu3 + 7 + 5
                                                        ' The fraction counts as the denominator's length
                                                        ' plus one unit for wrapping.
                                                        suu2 = suu2 + bun.ToString.Length + 1
                                                    Else   '分子の数が多い場合
                                                        ' Numerator at least as long as the denominator: now
                                                        ' the denominator is shifted right by 7 px per
                                                        ' character of difference.
                                                        masu3 = (syo.ToString.Length - bun.ToString.Length) * 7
                                                        ' syoS is reused here as the running pixel x of the
                                                        ' numerator characters.
                                                        syoS = xx + suu1 + 5
                                                        ' rut becomes 6 when the numerator holds a "√",
                                                        ' widening the bar; rutH shifts the denominator 2
                                                        ' px; rutS, rutF and rutE are the overline's start,
                                                        ' its stop before a sign, and the numerator's end.
                                                        rut = 0
                                                        rutS = 0
                                                        rutE = 0
                                                        rutH = 0
                                                        rutF = 0
                                                        For kk = 0 To syo.Length - 1

                                                            'ルートが特殊な形の時に修正
                                                            If syo.Substring(kk, 1) = "√" Then
                                                                ' The radical's overline starts 20 px after the
                                                                ' sign, and the sign itself takes 17 px.
                                                                g3.DrawString("√", fnt, Brushes.Black, syoS, yy - 12)
                                                                rutS = syoS + 15 + 5
                                                                syoS = syoS + 15 + 2
                                                                rut = 6
                                                                rutH = 2
                                                            Else
                                                                If syo.Substring(kk, 1) = "Æ" Then
                                                                    g3.DrawString("+", fnt, Brushes.Black, syoS, yy - 14)
                                                                    g3.DrawString("-", fnt, Brushes.Black, syoS, yy - 4)

                                                                    syoS = syoS + 14
                                                                Else
                                                                    g3.DrawString(syo.Substring(kk, 1), fnt, Brushes.Black, syoS, yy - 12)
                                                                    syoS = syoS + 14
                                                                End If
                                                            End If
                                                            ' After a "√", each "+" or "-" records the x just
                                                            ' before that sign, so the last such sign wins.
                                                            If rut = 6 Then
                                                                If syo.Substring(kk, 1) = "+" Or syo.Substring(kk, 1) = "-" Then
                                                                    rutF = syoS + 5 - 14
                                                                End If
                                                            End If
                                                        Next
                                                        ' For "√3+1" starting at S: rutS = S + 20, the "+"
                                                        ' sets rutF = S + 36, and rutE = S + 64, so the
                                                        ' overline covers only the "3". With no sign after
                                                        ' the root, it runs to rutE.
                                                        If rut = 6 Then
                                                            rutE = syoS + 5
                                                            If rutE > rutF And rutF > 0 Then
                                                                g3.DrawLine(pen1b, rutS, yy - 11, rutF, yy - 11)
                                                            Else
                                                                g3.DrawLine(pen1b, rutS, yy - 11, rutE, yy - 11)
                                                            End If

                                                        End If
                                                        ' The denominator is placed like the
                                                        ' shorter-numerator case but offset by masu3 + rutH.
                                                        For kk = 0 To bun.Length - 1

                                                            If bun.Substring(kk, 1) >= "a" And bun.Substring(kk, 1) <= "z" Then
                                                                g3.DrawString(bun.Substring(kk, 1), fntcc, Brushes.Black, xx + suu1 + 5 + masu3 + rutH + 15 * kk, 23 + yy - 12 - 5)  '分母
                                                            Else
                                                                g3.DrawString(bun.Substring(kk, 1), fnt, Brushes.Black, xx + suu1 + 5 + masu3 + rutH + 15 * kk, 23 + yy - 12)  '分母
                                                            End If
                                                        Next

                                                        If rnd.Next(0, 2) > 5 Then
                                                            If bun = "x" Then
                                                                g3.DrawString(bun.ToString, fntcc, Brushes.Black, xx + suu1 + 5 + masu3 + rutH, 23 + yy - 12 - 5)  '分母
                                                            Else
                                                                If bun = "2x" Then
                                                                    g3.DrawString("2", fnt, Brushes.Black, xx + suu1 + 5 + masu3 + rutH, 23 + yy - 12)
                                                                    g3.DrawString("x", fntcc, Brushes.Black, xx + suu1 + 5 + masu3 + rutH + 15, 23 + yy - 12 - 5)  '分母
                                                                Else
                                                                    If bun = "3x" Then
                                                                        g3.DrawString("3", fnt, Brushes.Black, xx + suu1 + 5 + masu3 + rutH, 23 + yy - 12)
                                                                        g3.DrawString("x", fntcc, Brushes.Black, xx + suu1 + 5 + masu3 + rutH + 15, 23 + yy - 12 - 5)  '分母
                                                                    Else
                                                                        If bun = "x+3" Then
                                                                            g3.DrawString("x", fntcc, Brushes.Black, xx + suu1 + 5 + masu3 + rutH, 23 + yy - 12 - 5)
                                                                            g3.DrawString("+3", fnt, Brushes.Black, xx + suu1 + 5 + masu3 + rutH + 15, 23 + yy - 12)  '分母

                                                                        Else
                                                                            If bun = "x+4" Then

                                                                                g3.DrawString("x", fntcc, Brushes.Black, xx + suu1 + 5 + masu3 + rutH, 23 + yy - 12 - 5)
                                                                                g3.DrawString("+4", fnt, Brushes.Black, xx + suu1 + 5 + masu3 + rutH + 15, 23 + yy - 12)  '分母
                                                                            Else
                                                                                g3.DrawString(bun.ToString, fnt, Brushes.Black, xx + suu1 + 5 + masu3 + rutH, 23 + yy - 12)  '分母
                                                                            End If
                                                                        End If
                                                                    End If

                                                                End If
                                                            End If
                                                        End If

                                                        ' The bar follows the numerator's length and is
                                                        ' lengthened by rut when a radical is present; the
                                                        ' advance includes the same 6 px.
                                                        masu3 = syo.ToString.Length * 13 + 5
                                                        g3.DrawLine(pen1b, xx + suu1 + 5, 25 + yy - 12, xx + suu1 + masu3 + 7 + rut, 25 + yy - 12)
                                                        suu1 = suu1 + masu3 + 7 + 5 + rut
                                                        suu2 = suu2 + syo.ToString.Length + 1
                                                    End If
                                                End If


                                            End If
                                        Else
                                            ' Any other character is drawn as is with fnt at the
                                            ' baseline.
                                            g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + suu1, yy)


                                            ' When LenB reports the same as Length, the character
                                            ' is treated as narrow (14 px, 1 unit); otherwise it
                                            ' is wide (28 px, 2 units), except "°", which takes 12
                                            ' px.
                                            If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                suu1 = suu1 + 14
                                                suu2 = suu2 + 1
                                            Else
                                                If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                    suu1 = suu1 + 12
                                                Else
                                                    suu1 = suu1 + 28
                                                End If


                                                suu2 = suu2 + 2
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If

            End If

            ' Wraps when either limit is reached: for su = 10, at 20 width units or past 270 px.
            If suu2 >= su * 2 Or suu1 > 27 * su Then

                ' If the next character is one of these punctuation marks, it is hung at the end
                ' of the current row instead of starting the next one.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" _
                Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then

                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + suu1, yy)
                    ' Appending a space before removing the punctuation keeps st's length in step
                    ' with the fixed pass count.
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                suu2 = 0
                yy = yy + gmax
                suu1 = 0
            End If
            ' Drops the character just handled, or the closing marker of a group.
            st = st.Remove(0, 1)
        Next

    End Sub
    ''' <summary>
    ''' Returns the foot of the perpendicular from C to line AB in dd(1) (x) and dd(2) (y); dd(0) is
    ''' left at 0. kaku selects the drawing: 0 draws nothing, 1 draws the perpendicular C-to-foot,
    ''' and 2 or 3 also draw a right-angle mark on one side or the other. A and B must differ, since
    ''' a1 becomes 0 and the division then fails.
    ''' </summary>
    Function twoone(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal cx As Integer,
            ByVal cy As Integer, ByVal kaku As Integer) As Integer()

        Dim a1 As Integer
        Dim b1 As Integer
        Dim dd(2) As Integer
        ' a1 is the squared length of AB.
        a1 = (ay - by) ^ 2 + (ax - bx) ^ 2
        b1 = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx
        ' b1 / a1 is the x of B + t·(A − B) with t the projection of C − B onto A − B. For A(0,0),
        ' B(100,0), C(30,50): a1 = 10000, b1 = 300000, so x = 30.
        dd(1) = b1 / a1

        ' A vertical AB would divide by zero in the line equation, so the foot takes C's y there;
        ' otherwise y follows from the line through B. The example gives (30, 0).
        If ax = bx Then dd(2) = cy Else dd(2) = (ay - by) * (dd(1) - bx) / (ax - bx) + by

        Select Case kaku
            Case Is = 0

            Case Is = 1
                g.DrawLine(pen2b, cx, cy, dd(1), dd(2))
            Case Is = 2
                g.DrawLine(pen2b, cx, cy, dd(1), dd(2))
                Dim kaku1 As Single, rr As Integer, ax1, ay1, bx1, by1, cx1, cy1 As Integer
                ' kaku1 is the direction in degrees from the foot toward C, which sets the
                ' square's orientation.
                kaku1 = Math.Atan2(cy - dd(2), cx - dd(1)) / Math.PI * 180
                rr = 20
                ' The mark is a 20 px square at the foot. The first corner lies 20 px toward C,
                ' the second 20 px at kaku1 + 90°, and the diagonal corner 20·1.41 px at kaku1 +
                ' 45°; only the two sides meeting at the diagonal corner are drawn. In the
                ' example, kaku1 = 90°, giving corners (30,20) and (10,0) and the diagonal corner
                ' (10,20).
                ax1 = dd(1) + rr * Math.Cos(kaku1 / 180 * Math.PI)
                ay1 = dd(2) + rr * Math.Sin(kaku1 / 180 * Math.PI)
                bx1 = rr * Math.Cos((90 + kaku1) / 180 * Math.PI)
                by1 = rr * Math.Sin((90 + kaku1) / 180 * Math.PI)
                bx1 = dd(1) + bx1
                by1 = dd(2) + by1
                cx1 = rr * 1.41 * Math.Cos((kaku1 + 45) / 180 * Math.PI)
                cy1 = rr * 1.41 * Math.Sin((kaku1 + 45) / 180 * Math.PI)
                cx1 = dd(1) + cx1
                cy1 = dd(2) + cy1
                g.DrawLine(pen1b, ax1, ay1, cx1, cy1)
                g.DrawLine(pen1b, bx1, by1, cx1, cy1)

            ' Mirror of case 2: the square lies on the kaku1 − 90° side.
            Case Is = 3
                g.DrawLine(pen2b, cx, cy, dd(1), dd(2))
                Dim kaku1 As Single, rr As Integer, ax1, ay1, bx1, by1, cx1, cy1 As Integer
                kaku1 = Math.Atan2(cy - dd(2), cx - dd(1)) / Math.PI * 180
                rr = 20
                ax1 = dd(1) + rr * Math.Cos(kaku1 / 180 * Math.PI)
                ay1 = dd(2) + rr * Math.Sin(kaku1 / 180 * Math.PI)
                bx1 = rr * Math.Cos((-90 + kaku1) / 180 * Math.PI)
                by1 = rr * Math.Sin((-90 + kaku1) / 180 * Math.PI)

                bx1 = dd(1) + bx1
                by1 = dd(2) + by1
                cx1 = rr * 1.41 * Math.Cos((kaku1 - 45) / 180 * Math.PI)
                cy1 = rr * 1.41 * Math.Sin((kaku1 - 45) / 180 * Math.PI)
                cx1 = dd(1) + cx1
                cy1 = dd(2) + cy1

                g.DrawLine(pen1b, ax1, ay1, cx1, cy1)
                g.DrawLine(pen1b, bx1, by1, cx1, cy1)

        End Select
        Return dd

    End Function


    ''' <summary>
    ''' Draws a smooth bowed curve from A to B through six offset points and writes a label near its
    ''' middle. syurui = 1 adds the angular offsets and any other value subtracts them, choosing
    ''' which side the bow lies on. With bai &lt;= 0 the label is sh; otherwise it is the pixel
    ''' distance divided by bai, rounded. sen appends "cm".
    ''' </summary>
    Public Sub senho3(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer,
                      ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean)
        ' syurui=1右から それ以外左から bai<=0 sh を表示 それ以外の数字ならその割合で長さを表示

        Dim kaku0, kaku1, kaku2 As Single
        Dim cm As String
        Dim syo As String
        ' kaku0 is the direction from A to B in degrees; the B-side points use kaku0 + 180 to look
        ' back toward A.
        kaku0 = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI  ' ＡからＢの角度
        Dim L0 As Integer       'a-bの距離
        Dim L1 As Integer      '1/7を求める
        Dim L2 As Integer      '2/7
        Dim L3 As Integer      '3/7

        ' The points sit at 1/7, 2/7 and 3/7 of the distance from each end. For L0 = 700, these
        ' are 100, 200 and 300.
        L0 = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        L1 = L0 / 7
        L2 = L0 * 2 / 7
        L3 = L0 * 3 / 7
        ' Offsets fixed at 80 px and 110 px across the full length give angles that shrink as AB
        ' grows: about 6.5° and 8.9° for L0 = 700.
        kaku1 = Math.Abs(Math.Atan2(80, L0) * 180 / Math.PI) '1/7の角度
        kaku2 = Math.Abs(Math.Atan2(110, L0) * 180 / Math.PI) '上底の角度

        Dim ax1, ay1, bx1, by1, cx1, cy1, dx1, dy1, ex1, ey1, fx1, fy1, ffx, ffy, fkx, fky, rxx, ryy As Integer '座標
        If syurui = 1 Then
            ' Near the ends the offset angle is scaled by 1.3 and 1.2, so the curve leaves A and B
            ' more steeply and flattens toward the middle.
            ax1 = ax + L1 * Math.Cos((kaku0 + kaku1 * 1.3) / 180 * Math.PI)
            ay1 = ay + L1 * Math.Sin((kaku0 + kaku1 * 1.3) / 180 * Math.PI)
            bx1 = ax + L2 * Math.Cos((kaku0 + kaku1 * 1.2) / 180 * Math.PI)
            by1 = ay + L2 * Math.Sin((kaku0 + kaku1 * 1.2) / 180 * Math.PI)
            cx1 = ax + L3 * Math.Cos((kaku0 + kaku1) / 180 * Math.PI)
            cy1 = ay + L3 * Math.Sin((kaku0 + kaku1) / 180 * Math.PI)

            ' B-side points mirror the A-side ones about the perpendicular bisector, so the curve
            ' is symmetric.
            dx1 = bx + L3 * Math.Cos((180 + kaku0 - kaku1) / 180 * Math.PI)
            dy1 = by + L3 * Math.Sin((180 + kaku0 - kaku1) / 180 * Math.PI)
            ex1 = bx + L2 * Math.Cos((180 + kaku0 - kaku1 * 1.2) / 180 * Math.PI)
            ey1 = by + L2 * Math.Sin((180 + kaku0 - kaku1 * 1.2) / 180 * Math.PI)
            fx1 = bx + L1 * Math.Cos((180 + kaku0 - kaku1 * 1.3) / 180 * Math.PI)
            fy1 = by + L1 * Math.Sin((180 + kaku0 - kaku1 * 1.3) / 180 * Math.PI)

            ' The label anchors use the larger angle kaku2 at 3/7 from each end, so the label sits
            ' farther out than the curve's middle points.
            ffx = ax + L3 * Math.Cos((kaku0 + kaku2) / 180 * Math.PI)
            ffy = ay + L3 * Math.Sin((kaku0 + kaku2) / 180 * Math.PI)
            fkx = bx + L3 * Math.Cos((180 + kaku0 - kaku2) / 180 * Math.PI)
            fky = by + L3 * Math.Sin((180 + kaku0 - kaku2) / 180 * Math.PI)
        Else

            ax1 = ax + L1 * Math.Cos((kaku0 - kaku1 * 1.3) / 180 * Math.PI)
            ay1 = ay + L1 * Math.Sin((kaku0 - kaku1 * 1.3) / 180 * Math.PI)
            bx1 = ax + L2 * Math.Cos((kaku0 - kaku1 * 1.2) / 180 * Math.PI)
            by1 = ay + L2 * Math.Sin((kaku0 - kaku1 * 1.2) / 180 * Math.PI)
            cx1 = ax + L3 * Math.Cos((kaku0 - kaku1) / 180 * Math.PI)
            cy1 = ay + L3 * Math.Sin((kaku0 - kaku1) / 180 * Math.PI)

            dx1 = bx + L3 * Math.Cos((180 + kaku0 + kaku1) / 180 * Math.PI)
            dy1 = by + L3 * Math.Sin((180 + kaku0 + kaku1) / 180 * Math.PI)
            ex1 = bx + L2 * Math.Cos((180 + kaku0 + kaku1 * 1.2) / 180 * Math.PI)
            ey1 = by + L2 * Math.Sin((180 + kaku0 + kaku1 * 1.2) / 180 * Math.PI)
            fx1 = bx + L1 * Math.Cos((180 + kaku0 + kaku1 * 1.3) / 180 * Math.PI)
            fy1 = by + L1 * Math.Sin((180 + kaku0 + kaku1 * 1.3) / 180 * Math.PI)

            ffx = ax + L3 * Math.Cos((kaku0 - kaku2) / 180 * Math.PI)
            ffy = ay + L3 * Math.Sin((kaku0 - kaku2) / 180 * Math.PI)
            fkx = bx + L3 * Math.Cos((180 + kaku0 + kaku2) / 180 * Math.PI)
            fky = by + L3 * Math.Sin((180 + kaku0 + kaku2) / 180 * Math.PI)


        End If

        ' The midpoint of the two anchors lies on AB's perpendicular bisector: about 47 px off the
        ' line for L0 = 700.
        rxx = (ffx + fkx) / 2  '表示位置の修正
        ryy = (ffy + fky) / 2
        cm = ""
        If bai <= 0 Then

            syo = sh

            If sen = True Then
                cm = "cm"
            End If
            syo &= cm
            ' The label is centred by half its length at 15 px per character: "14cm" shifts 30 px
            ' left.
            Dim masu3 As Integer = syo.Length / 2 * 15

            ' A label that sorts from "a" up to just below "{" (the character after "z") uses
            ' fntcc placed 8 px higher than the fnt1 used otherwise.
            If syo >= "a" And syo < "{" Then  '英数字表示
                g.DrawString(syo, fntcc, Brushes.Black, rxx - masu3, ryy - 20)
            Else
                g.DrawString(syo, fnt1, Brushes.Black, rxx - masu3, ryy - 12)
            End If


        Else
            ' The label is the measured pixel length scaled by bai: 700 / 50 gives "14".
            syo = Math.Round(L0 / bai).ToString

            If sen = True Then
                cm = "cm"
            End If
            syo &= cm
            Dim masu3 As Integer = syo.Length / 2 * 15

            If syo >= "a" And syo < "{" Then  '英数字表示
                g.DrawString(syo, fntcc, Brushes.Black, rxx - masu3, ryy - 20)
            Else
                g.DrawString(syo, fnt1, Brushes.Black, rxx - masu3, ryy - 12)
            End If
        End If

        Dim p11 As New Point
        Dim p12 As New Point
        Dim p13 As New Point
        Dim p14 As New Point
        Dim p15 As New Point
        Dim p16 As New Point
        Dim p17 As New Point
        Dim p18 As New Point
        Dim pp() As Point

        p11.X = ax : p11.Y = ay : p12.X = ax1 : p12.Y = ay1 : p13.X = bx1 : p13.Y = by1
        p14.X = cx1 : p14.Y = cy1
        p15.X = dx1 : p15.Y = dy1 : p16.X = ex1 : p16.Y = ey1 : p17.X = fx1 : p17.Y = fy1
        p18.X = bx : p18.Y = by

        ' A, the three A-side points, the three B-side points and B, in order along the curve.
        pp = {p11, p12, p13, p14, p15, p16, p17, p18}
        ' A low tension of 0.2 keeps the spline close to straight segments between the points.
        g.DrawCurve(pen1b, pp, 0.2)

    End Sub

End Class
