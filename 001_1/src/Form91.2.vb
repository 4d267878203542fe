' Lays out a short string of text and simple math markup onto a form-level Graphics object,
' wrapping to a new line once a width limit is reached. gyouc draws onto gc and gyou44 onto g44,
' and the two share the same logic step for step. The form's fnt, fntcc, fntt, fnti and pen1b and
' the target Graphics must be set before either method is called. Each pass of the loop reads the
' head of st, draws it, and moves a running x offset (s3) and width count (s4) forward. Paired
' markers (&, @, ¢, £, #) are expanded in one pass, and their contents are cut from st at that
' point.
Option Strict Off
Option Explicit On

Partial Public Class Form91
	Inherits System.Windows.Forms.Form

#Region "gyou"
    ''' <summary>
    ''' xx and yy give the origin, st is the marked-up text and su sets the line width. s3 is the
    ''' pen's x offset from xx within the current line and s4 is a width count. Both go back to zero
    ''' at each wrap, and every wrap moves yy down by yoko.
    ''' </summary>
    Public Sub gyouc(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim yoko As Integer = 40 '１字のYコード
        Dim x1, pp, s3, s4 As Integer
        ' Every vertical offset below (yy - 6, yy - 12, 23 + yy - 12 and so on) is measured from
        ' yy after this 12-px shift.
        yy = 12 + yy
        s3 = 0 : s4 = 0
        Dim dd, mm, nn, ll, k1, k2, v As Integer
        Dim te, te1, te2 As String
        ' The loop count is fixed at st's starting length, and each pass removes one head
        ' character at the end. The markup branches append spaces so that st never runs short of
        ' that count. Any padding spaces that are reached are handled as ordinary characters and
        ' still advance s3 and s4. An empty st draws nothing.
        For i As Integer = 1 To st.Length
            ' A single lowercase letter, found by string comparison, is drawn in fntcc 6 px higher
            ' than other text. It advances 15 px, or 22 px for the wider m and w, and counts one
            ' unit.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                gc.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + s3, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    s3 = s3 + 11 * 2
                Else
                    s3 = s3 + 11 + 4
                End If
                s4 = s4 + 1
            ElseIf Strings.Left(st, 1) = "~" Then    '〟
                ' Both ~ and the later ^ draw a fixed digit in fntt and advance 12 px and one
                ' unit.
                gc.DrawString("3", fntt, Brushes.Black, xx + s3 + 3, yy)
                s3 = s3 + 12
                s4 = s4 + 1
            ElseIf Strings.Left(st, 1) = "&" Then    '√
                ' For an &...& pair, the opening marker is dropped and te takes the text up to the
                ' closing marker. st is then cut so that the closing & sits at its head, where the
                ' final Remove discards it. If the closing marker is missing, IndexOf gives -1 and
                ' Strings.Left throws.
                st = st.Remove(0, 1) & "   "
                dd = st.IndexOf("&")
                te = Strings.Left(st, dd) : te1 = ""
                For k As Integer = 1 To te.Length + 2 : te1 = te1 & " " : Next
                st = st.Remove(0, dd) & te1
                gc.DrawString("√", fnt, Brushes.Black, xx + s3 + 3, yy)
                gc.DrawString(te, fnt, Brushes.Black, xx + s3 + 3 + 19, yy)
                ' Example with te = "3": the √ is drawn at s3+3 and the "3" at s3+22. s3 then
                ' grows by 16+19+5 = 40, and s4 grows by 2.
                s3 = s3 + (te.Length * 16) + 19 + 5
                s4 = s4 + te.Length + 1
                ' The overbar runs 1 px below the baseline, starting te.Length*16 before the new
                ' s3 and ending at the new s3.
                gc.DrawLine(pen1b, xx + s3 - (te.Length * 16), yy + 1, xx + s3, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then    '-~
                ' An @...@ pair draws the enclosed text unchanged in fnt at 16 px and one unit per
                ' character. It uses the same cut-and-pad steps as the radical case.
                st = st.Remove(0, 1) & "   "
                dd = st.IndexOf("@")
                te = Strings.Left(st, dd) : te1 = ""
                For k As Integer = 1 To te.Length + 2 : te1 = te1 & " " : Next
                st = st.Remove(0, dd) & te1
                gc.DrawString(te, fnt, Brushes.Black, xx + s3 + 3, yy)
                s3 = s3 + (te.Length * 16)
                s4 = s4 + te.Length
            ElseIf Strings.Left(st, 1) = "¢" Then    '‿
                ' A ¢...¢ pair draws the text and then an arc from 185° sweeping 170°, which is
                ' the top half of its ellipse. The arc sits 2 px above the baseline and is centred
                ' near the text's midpoint, te.Length*8 back from the new s3.
                st = st.Remove(0, 1) & "   "
                dd = st.IndexOf("¢")
                te = Strings.Left(st, dd) : te1 = ""
                For k As Integer = 1 To te.Length + 2 : te1 = te1 & " " : Next
                st = st.Remove(0, dd) & te1
                gc.DrawString(te, fnt, Brushes.Black, xx + s3 + 3, yy)
                s3 = s3 + (te.Length * 16)
                s4 = s4 + te.Length
                If te.Length = 2 Then
                    ' Two-character text gets a 24-px-wide arc. Every other length gets a 40-px
                    ' arc shifted a further 9 px left.
                    gc.DrawArc(pen1b, xx + s3 - (te.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                Else
                    gc.DrawArc(pen1b, xx + s3 - (te.Length * 8) - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then
                ' A £...£ pair draws its text in fnti. Its advance depends on comparing te.Length
                ' with LenB(te).
                st = st.Remove(0, 1) & "   "
                dd = st.IndexOf("£")
                te = Strings.Left(st, dd) : te1 = ""
                For k As Integer = 1 To te.Length + 2 : te1 = te1 & " " : Next
                st = st.Remove(0, dd) & te1
                gc.DrawString(te, fnti, Brushes.Black, xx + s3 + 3, yy)
                ' When LenB equals Length every character advances 14 px, so "ab" takes 28 px.
                If te.Length = LenB(te) Then
                    s3 = s3 + te.Length * 14
                    s4 = s4 + te.Length
                Else
                    ' Let d = LenB(te) - te.Length. Example: Length 3 and LenB 4 give d = 1, so s3
                    ' grows by 1*32 + 2*14 = 60 and s4 by 1 + 2/2 = 2. With Option Strict Off, the
                    ' / gives a Double that is rounded back to Integer on assignment.
                    s3 = s3 + (LenB(te) - te.Length) * 16 * 2 + (te.Length - (LenB(te) - te.Length)) * 14
                    s4 = s4 + (LenB(te) - te.Length) + (te.Length - (LenB(te) - te.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then    '±
                ' Æ stacks a + 2 px above and a - 8 px below the baseline in one 17-px, one-unit
                ' slot.
                gc.DrawString("+", fnt, Brushes.Black, xx + s3 + 3, yy - 2)
                gc.DrawString("-", fnt, Brushes.Black, xx + s3 + 3, yy + 8)
                s3 = s3 + 17
                s4 = s4 + 1
            ElseIf Strings.Left(st, 1) = "^" Then    '2
                gc.DrawString("2", fntt, Brushes.Black, xx + s3 + 3, yy)
                s3 = s3 + 12
                s4 = s4 + 1
            ElseIf Strings.Left(st, 1) = "#" Then    '/
                ' For #num/den#, te1 is the text before the slash and te2 is the text from the
                ' slash to the closing #. Padding of full-width and ASCII spaces plus
                ' Space(len1+len2) is appended in two steps so that st outlasts the fixed loop
                ' count. A missing slash or closing # makes Strings.Left throw.
                st = st.Remove(0, 1) & " "
                dd = st.IndexOf("/")
                te1 = Strings.Left(st, dd)
                st = st.Remove(0, dd + 1) & "   　  "
                dd = st.IndexOf("#")
                te2 = Strings.Left(st, dd)
                st = st.Remove(0, dd) & "    　 " & Space(te1.Length + te2.Length)
                ' A numerator of "0" is drawn as a single inline "0", and a denominator of "1"
                ' prints the numerator alone inline at 15 px per character. In both cases no bar
                ' is drawn.
                If te1 = "0" Then
                    gc.DrawString("0", fnt, Brushes.Black, xx + s3, yy)
                    s3 = s3 + 11 + 4
                    s4 = s4 + 1
                ElseIf te2 = "1" Then
                    gc.DrawString(te1, fnt, Brushes.Black, xx + s3, yy)
                    s3 = s3 + te1.Length * (11 + 4)
                    s4 = s4 + te1.ToString.Length
                Else
                    ' When the numerator is shorter, it is centred by shifting it 7 px per
                    ' character of length difference and drawn 12 px above the baseline, or 17 px
                    ' for "x". The denominator goes 11 px below and the bar 13 px below.
                    If te1.ToString.Length < te2.ToString.Length Then
                        ll = (te2.ToString.Length - te1.ToString.Length) * 7
                        If te1 = "x" Then
                            gc.DrawString(te1.ToString, fnt, Brushes.Black, xx + s3 + 5 + ll, yy - 12 - 5)
                        Else
                            gc.DrawString(te1.ToString, fnt, Brushes.Black, xx + s3 + 5 + ll, yy - 12)
                        End If
                        gc.DrawString(te2.ToString, fnt, Brushes.Black, xx + s3 + 5, 23 + yy - 12)
                        ' The bar is mm + 7 px long, with mm at 13 px per denominator character
                        ' plus 5. The whole fraction then takes mm + 12 px and counts the
                        ' denominator length plus one unit.
                        mm = te2.ToString.Length * 13 + 5
                        gc.DrawLine(pen1b, xx + s3 + 5, 25 + yy - 12, xx + s3 + mm + 7, 25 + yy - 12)
                        s3 = s3 + mm + 7 + 5
                        s4 = s4 + te2.ToString.Length + 1
                    Else
                        ' When the numerator is at least as long, it is drawn one character at a
                        ' time from k1, so a √ or Æ inside it can be laid out. The denominator is
                        ' centred by ll instead.
                        ll = (te1.ToString.Length - te2.ToString.Length) * 7
                        k1 = xx + s3 + 5     '　分子
                        v = 0 : mm = 0 : nn = 0 : k2 = 0 : pp = 0
                        For l As Integer = 0 To te1.Length - 1
                            ' A √ in the numerator sets mm to where its overbar starts. It also
                            ' sets v = 6, which widens the fraction bar and the advance, and k2 =
                            ' 2, which nudges the denominator right.
                            If te1.Substring(l, 1) = "√" Then
                                gc.DrawString("√", fnt, Brushes.Black, k1, yy - 12)
                                mm = k1 + 15 + 5
                                k1 = k1 + 15 + 2
                                v = 6
                                k2 = 2
                            ElseIf te1.Substring(l, 1) = "Æ" Then      '±
                                gc.DrawString("+", fnt, Brushes.Black, k1, yy - 14)
                                gc.DrawString("-", fnt, Brushes.Black, k1, yy - 4)
                                k1 = k1 + 14
                            Else
                                gc.DrawString(te1.Substring(l, 1), fnt, Brushes.Black, k1, yy - 12)
                                k1 = k1 + 14
                            End If
                            If v = 6 Then
                                ' After a √, pp records the latest + or - as 5 px past its left
                                ' edge, so the overbar can stop before the sign. Example: with k1
                                ' at 60 after the sign, pp = 51.
                                If te1.Substring(l, 1) = "+" Or te1.Substring(l, 1) = "-" Then
                                    pp = k1 + 5 - 14
                                End If
                            End If
                        Next
                        If v = 6 Then
                            nn = k1 + 5
                            ' The overbar, 11 px above the baseline, ends at pp when a sign
                            ' followed the √. Otherwise it ends 5 px past the last numerator
                            ' character.
                            If nn > pp And pp > 0 Then
                                gc.DrawLine(pen1b, mm, yy - 11, pp, yy - 11)
                            Else
                                gc.DrawLine(pen1b, mm, yy - 11, nn, yy - 11)
                            End If
                        End If
                        If te2 = "x" Then
                            ' A denominator of "x" uses fntcc and sits 5 px higher. Any other
                            ' denominator uses fnt.
                            gc.DrawString(te2.ToString, fntcc, Brushes.Black, xx + s3 + 5 + ll + k2, 23 + yy - 12 - 5)
                        Else
                            gc.DrawString(te2.ToString, fnt, Brushes.Black, xx + s3 + 5 + ll + k2, 23 + yy - 12)
                        End If
                        ' Example "#1/2#" at s3 = 0: the lengths are equal, so ll = 0. The "1" is
                        ' drawn at xx+5 and the "2" below it at xx+5. mm = 18, the bar spans xx+5
                        ' to xx+30, s3 grows by 30 and s4 by 2.
                        mm = te1.ToString.Length * 13 + 5
                        gc.DrawLine(pen1b, xx + s3 + 5, 25 + yy - 12, xx + s3 + mm + 7 + v, 25 + yy - 12)
                        s3 = s3 + mm + 7 + 5 + v
                        s4 = s4 + te1.ToString.Length + 1
                    End If
                End If
            Else
                ' Any other character is drawn in fnt at the baseline. When
                ' Strings.Left(...).Length equals LenB, it advances 14 px and one unit. Otherwise
                ' it takes 28 px, or 12 px for °, and two units.
                gc.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + s3, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    s3 = s3 + 14
                    s4 = s4 + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        s3 = s3 + 12
                    Else
                        s3 = s3 + (14 + 14)
                    End If
                    s4 = s4 + 2
                End If
            End If
            ' Wrapping happens when the unit count reaches twice su or the x offset passes 27 px
            ' per su. Example: su = 10 wraps once s4 reaches 20 or s3 passes 270.
            If s4 >= su * 2 Or s3 > 27 * su Then
                ' If the next character is one of the four listed period or comma marks, it is
                ' drawn at the end of this line instead of starting the next one. Appending a
                ' space before removing the head keeps st long enough, and the Remove after End If
                ' then discards the punctuation.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    gc.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + s3, yy)
                    st = st & " " : st = st.Remove(0, 1)
                End If
                ' The next line restarts at xx, yoko (40) px lower.
                x1 = s3 : s4 = 0 : yy = yy + yoko : s3 = 0
            End If
            ' This consumes the character just handled, or the closing marker that a markup branch
            ' left at the head.
            st = st.Remove(0, 1)
        Next i

    End Sub
    ''' <summary>
    ''' Same markup, advances and wrapping rules as gyouc, step for step, but drawing onto g44
    ''' instead of gc. A change to one method's layout needs the same change in the other to keep
    ''' both outputs alike.
    ''' </summary>
    Public Sub gyou44(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim yoko As Integer = 40 '１字のYコード
        Dim x1, pp, s3, s4 As Integer
        yy = 12 + yy
        s3 = 0 : s4 = 0
        Dim dd, mm, nn, ll, k1, k2, v As Integer
        Dim te, te1, te2 As String
        For i As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g44.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + s3, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    s3 = s3 + 11 * 2
                Else
                    s3 = s3 + 11 + 4
                End If
                s4 = s4 + 1
            ElseIf Strings.Left(st, 1) = "~" Then    '〟
                g44.DrawString("3", fntt, Brushes.Black, xx + s3 + 3, yy)
                s3 = s3 + 12
                s4 = s4 + 1
            ElseIf Strings.Left(st, 1) = "&" Then    '√
                st = st.Remove(0, 1) & "   "
                dd = st.IndexOf("&")
                te = Strings.Left(st, dd) : te1 = ""
                For k As Integer = 1 To te.Length + 2 : te1 = te1 & " " : Next
                st = st.Remove(0, dd) & te1
                g44.DrawString("√", fnt, Brushes.Black, xx + s3 + 3, yy)
                g44.DrawString(te, fnt, Brushes.Black, xx + s3 + 3 + 19, yy)
                s3 = s3 + (te.Length * 16) + 19 + 5
                s4 = s4 + te.Length + 1
                g44.DrawLine(pen1b, xx + s3 - (te.Length * 16), yy + 1, xx + s3, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then    '-~
                st = st.Remove(0, 1) & "   "
                dd = st.IndexOf("@")
                te = Strings.Left(st, dd) : te1 = ""
                For k As Integer = 1 To te.Length + 2 : te1 = te1 & " " : Next
                st = st.Remove(0, dd) & te1
                g44.DrawString(te, fnt, Brushes.Black, xx + s3 + 3, yy)
                s3 = s3 + (te.Length * 16)
                s4 = s4 + te.Length
            ElseIf Strings.Left(st, 1) = "¢" Then    '‿
                st = st.Remove(0, 1) & "   "
                dd = st.IndexOf("¢")
                te = Strings.Left(st, dd) : te1 = ""
                For k As Integer = 1 To te.Length + 2 : te1 = te1 & " " : Next
                st = st.Remove(0, dd) & te1
                g44.DrawString(te, fnt, Brushes.Black, xx + s3 + 3, yy)
                s3 = s3 + (te.Length * 16)
                s4 = s4 + te.Length
                If te.Length = 2 Then
                    g44.DrawArc(pen1b, xx + s3 - (te.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                Else
                    g44.DrawArc(pen1b, xx + s3 - (te.Length * 8) - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) & "   "
                dd = st.IndexOf("£")
                te = Strings.Left(st, dd) : te1 = ""
                For k As Integer = 1 To te.Length + 2 : te1 = te1 & " " : Next
                st = st.Remove(0, dd) & te1
                g44.DrawString(te, fnti, Brushes.Black, xx + s3 + 3, yy)
                If te.Length = LenB(te) Then
                    s3 = s3 + te.Length * 14
                    s4 = s4 + te.Length
                Else
                    s3 = s3 + (LenB(te) - te.Length) * 16 * 2 + (te.Length - (LenB(te) - te.Length)) * 14
                    s4 = s4 + (LenB(te) - te.Length) + (te.Length - (LenB(te) - te.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then    '±
                g44.DrawString("+", fnt, Brushes.Black, xx + s3 + 3, yy - 2)
                g44.DrawString("-", fnt, Brushes.Black, xx + s3 + 3, yy + 8)
                s3 = s3 + 17
                s4 = s4 + 1
            ElseIf Strings.Left(st, 1) = "^" Then    '2
                g44.DrawString("2", fntt, Brushes.Black, xx + s3 + 3, yy)
                s3 = s3 + 12
                s4 = s4 + 1
            ElseIf Strings.Left(st, 1) = "#" Then    '/
                st = st.Remove(0, 1) & " "
                dd = st.IndexOf("/")
                te1 = Strings.Left(st, dd)
                st = st.Remove(0, dd + 1) & "   　  "
                dd = st.IndexOf("#")
                te2 = Strings.Left(st, dd)
                st = st.Remove(0, dd) & "    　 " & Space(te1.Length + te2.Length)
                If te1 = "0" Then
                    g44.DrawString("0", fnt, Brushes.Black, xx + s3, yy)
                    s3 = s3 + 11 + 4
                    s4 = s4 + 1
                ElseIf te2 = "1" Then
                    g44.DrawString(te1, fnt, Brushes.Black, xx + s3, yy)
                    s3 = s3 + te1.Length * (11 + 4)
                    s4 = s4 + te1.ToString.Length
                Else
                    If te1.ToString.Length < te2.ToString.Length Then
                        ll = (te2.ToString.Length - te1.ToString.Length) * 7
                        If te1 = "x" Then
                            g44.DrawString(te1.ToString, fnt, Brushes.Black, xx + s3 + 5 + ll, yy - 12 - 5)
                        Else
                            g44.DrawString(te1.ToString, fnt, Brushes.Black, xx + s3 + 5 + ll, yy - 12)
                        End If
                        g44.DrawString(te2.ToString, fnt, Brushes.Black, xx + s3 + 5, 23 + yy - 12)
                        mm = te2.ToString.Length * 13 + 5
                        g44.DrawLine(pen1b, xx + s3 + 5, 25 + yy - 12, xx + s3 + mm + 7, 25 + yy - 12)
                        s3 = s3 + mm + 7 + 5
                        s4 = s4 + te2.ToString.Length + 1
                    Else
                        ll = (te1.ToString.Length - te2.ToString.Length) * 7
                        k1 = xx + s3 + 5     '　分子
                        v = 0 : mm = 0 : nn = 0 : k2 = 0 : pp = 0
                        For l As Integer = 0 To te1.Length - 1
                            If te1.Substring(l, 1) = "√" Then
                                g44.DrawString("√", fnt, Brushes.Black, k1, yy - 12)
                                mm = k1 + 15 + 5
                                k1 = k1 + 15 + 2
                                v = 6
                                k2 = 2
                            ElseIf te1.Substring(l, 1) = "Æ" Then      '±
                                g44.DrawString("+", fnt, Brushes.Black, k1, yy - 14)
                                g44.DrawString("-", fnt, Brushes.Black, k1, yy - 4)
                                k1 = k1 + 14
                            Else
                                g44.DrawString(te1.Substring(l, 1), fnt, Brushes.Black, k1, yy - 12)
                                k1 = k1 + 14
                            End If
                            If v = 6 Then
                                If te1.Substring(l, 1) = "+" Or te1.Substring(l, 1) = "-" Then
                                    pp = k1 + 5 - 14
                                End If
                            End If
                        Next
                        If v = 6 Then
                            nn = k1 + 5
                            If nn > pp And pp > 0 Then
                                g44.DrawLine(pen1b, mm, yy - 11, pp, yy - 11)
                            Else
                                g44.DrawLine(pen1b, mm, yy - 11, nn, yy - 11)
                            End If
                        End If
                        If te2 = "x" Then
                            g44.DrawString(te2.ToString, fntcc, Brushes.Black, xx + s3 + 5 + ll + k2, 23 + yy - 12 - 5)
                        Else
                            g44.DrawString(te2.ToString, fnt, Brushes.Black, xx + s3 + 5 + ll + k2, 23 + yy - 12)
                        End If
                        mm = te1.ToString.Length * 13 + 5
                        g44.DrawLine(pen1b, xx + s3 + 5, 25 + yy - 12, xx + s3 + mm + 7 + v, 25 + yy - 12)
                        s3 = s3 + mm + 7 + 5 + v
                        s4 = s4 + te1.ToString.Length + 1
                    End If
                End If
            Else
                g44.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + s3, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    s3 = s3 + 14
                    s4 = s4 + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        s3 = s3 + 12
                    Else
                        s3 = s3 + (14 + 14)
                    End If
                    s4 = s4 + 2
                End If
            End If
            If s4 >= su * 2 Or s3 > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g44.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + s3, yy)
                    st = st & " " : st = st.Remove(0, 1)
                End If
                x1 = s3 : s4 = 0 : yy = yy + yoko : s3 = 0
            End If
            st = st.Remove(0, 1)
        Next i

    End Sub

#End Region

End Class
