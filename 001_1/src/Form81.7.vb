' Draws a dashed, bowed dimension curve between two points on the shared graphics surface g4 and
' labels it with a length, a caller-supplied string or a fraction. G4Senatai derives every anchor
' point from the segment's angle and its length in pixels. The label position and the curve's
' control points come from the same geometry, so the text always lands just outside the bulge. The
' method reads the form-level members g4, npen, pen2b, fnt1 and fntcc, and it changes npen's dash
' pattern as a side effect.
Partial Public Class Form81
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the pixel distance divided by bai, rounded by CInt, for modes 0 to 3, and 0 for any
    ''' other modori; write = False skips all drawing but still computes the return value. If bai is
    ''' 0, the Double division gives Infinity or NaN and CInt throws an OverflowException.
    ''' </summary>
    Public Function G4Senatai(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String,
                 sen As Boolean, modori As Integer, write As Boolean) As Integer
        Dim ue, f, moji As String
        Dim x1, y1, x2, y2, x3, y3, x4, y4, x5, y5, x6, y6, x7, y7, x8, y8, cx, cy, ex, ey As Integer
        Dim kakudo, v, rr As Single
        Dim kyori, kyori1, kyori2, gmoji, amax As Integer
        Dim k, atai, ayph, xx1 As Integer
        Dim xx2, w1, w2, w3, w5, w6, w10, yju As Integer
        Dim k1, sw6, sw10, yph As Integer
        ' The midpoint c is only used to judge whether the label point sits too close to the
        ' segment.
        cx = CInt((ax + bx) / 2)
        cy = CInt((ay + by) / 2)
        ' This runs even when write is False, so npen stays dashed for every later user of that
        ' pen.
        npen.DashPattern = {4, 4, 4, 4}
        ' kakudo is the direction from A to B in degrees, because the offsets below add and
        ' subtract angles in degrees before converting back to radians.
        kakudo = CSng(Math.Atan2(by - ay, bx - ax) * 180 / Math.PI)
        kyori = CInt(Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2))
        ' The curve's inner control points lie 1/7, 2/7 and 3/7 of the way in from each end; for
        ' kyori = 280 these are 40, 80 and 120 pixels.
        kyori1 = CInt(kyori / 7)
        kyori2 = CInt(kyori * 2 / 7)
        amax = CInt(kyori * 3 / 7)
        ' v shrinks as the segment grows, so the bulge stays near 80 pixels of sideways offset;
        ' for kyori = 280, v is about 15.9 degrees. rr uses 110 instead, so it is a wider angle
        ' that places the label beyond the curve.
        v = CSng(Math.Abs(Math.Atan2(80, kyori) * 180 / Math.PI))
        rr = CSng(Math.Abs(Math.Atan2(110, kyori) * 180 / Math.PI))
        ' For syurui = 1, points near A turn by +angle and points near B by −angle from the
        ' reversed direction, so both ends bow to the same side. The Else branch mirrors this to
        ' the other side. The offsets taper from 1.5v near the ends to 1v at the 3/7 points, which
        ' gives a rounded arc.
        If syurui = 1 Then
            x1 = CInt(ax + kyori1 * Math.Cos((kakudo + v * 1.5) / 180 * Math.PI))
            y1 = CInt(ay + kyori1 * Math.Sin((kakudo + v * 1.5) / 180 * Math.PI))
            x2 = CInt(ax + kyori2 * Math.Cos((kakudo + v * 1.2) / 180 * Math.PI))
            y2 = CInt(ay + kyori2 * Math.Sin((kakudo + v * 1.2) / 180 * Math.PI))
            x3 = CInt(ax + amax * Math.Cos((kakudo + v * 1) / 180 * Math.PI))
            y3 = CInt(ay + amax * Math.Sin((kakudo + v * 1) / 180 * Math.PI))
            x4 = CInt(bx + amax * Math.Cos((180 + kakudo - v * 1) / 180 * Math.PI))
            y4 = CInt(by + amax * Math.Sin((180 + kakudo - v * 1) / 180 * Math.PI))
            x5 = CInt(bx + kyori2 * Math.Cos((180 + kakudo - v * 1.2) / 180 * Math.PI))
            y5 = CInt(by + kyori2 * Math.Sin((180 + kakudo - v * 1.2) / 180 * Math.PI))
            x6 = CInt(bx + kyori1 * Math.Cos((180 + kakudo - v * 1.5) / 180 * Math.PI))
            y6 = CInt(by + kyori1 * Math.Sin((180 + kakudo - v * 1.5) / 180 * Math.PI))
            x7 = CInt(ax + amax * Math.Cos((kakudo + rr * 1) / 180 * Math.PI))
            y7 = CInt(ay + amax * Math.Sin((kakudo + rr * 1) / 180 * Math.PI))
            x8 = CInt(bx + amax * Math.Cos((180 + kakudo - rr * 1) / 180 * Math.PI))
            y8 = CInt(by + amax * Math.Sin((180 + kakudo - rr * 1) / 180 * Math.PI))
        Else
            x1 = CInt(ax + kyori1 * Math.Cos((kakudo - v * 1.5) / 180 * Math.PI))
            y1 = CInt(ay + kyori1 * Math.Sin((kakudo - v * 1.5) / 180 * Math.PI))
            x2 = CInt(ax + kyori2 * Math.Cos((kakudo - v * 1.2) / 180 * Math.PI))
            y2 = CInt(ay + kyori2 * Math.Sin((kakudo - v * 1.2) / 180 * Math.PI))
            x3 = CInt(ax + amax * Math.Cos((kakudo - v * 1) / 180 * Math.PI))
            y3 = CInt(ay + amax * Math.Sin((kakudo - v * 1) / 180 * Math.PI))
            x4 = CInt(bx + amax * Math.Cos((180 + kakudo + v * 1) / 180 * Math.PI))
            y4 = CInt(by + amax * Math.Sin((180 + kakudo + v * 1) / 180 * Math.PI))
            x5 = CInt(bx + kyori2 * Math.Cos((180 + kakudo + v * 1.2) / 180 * Math.PI))
            y5 = CInt(by + kyori2 * Math.Sin((180 + kakudo + v * 1.2) / 180 * Math.PI))
            x6 = CInt(bx + kyori1 * Math.Cos((180 + kakudo + v * 1.5) / 180 * Math.PI))
            y6 = CInt(by + kyori1 * Math.Sin((180 + kakudo + v * 1.5) / 180 * Math.PI))
            x7 = CInt(ax + amax * Math.Cos((kakudo - rr * 1) / 180 * Math.PI))
            y7 = CInt(ay + amax * Math.Sin((kakudo - rr * 1) / 180 * Math.PI))
            x8 = CInt(bx + amax * Math.Cos((180 + kakudo + rr * 1) / 180 * Math.PI))
            y8 = CInt(by + amax * Math.Sin((180 + kakudo + rr * 1) / 180 * Math.PI))
        End If
        ' The label anchor e is the midpoint of the two rr-offset points, so it sits on the
        ' perpendicular bisector, outside the curve.
        ex = CInt((x7 + x8) / 2)
        ey = CInt((y7 + y8) / 2)
        ' For a squared distance under 1000 (about 31.6 pixels), the label would overlap the line,
        ' so only its x offset from c is stretched by 1.8. The y value is left unchanged.
        If Math.Pow(ex - cx, 2) + Math.Pow(ey - cy, 2) < 1000 Then
            ex = CInt((ex - cx) * 1.8 + cx)
        End If
        ' This moves the label a further 10 pixels horizontally toward the side of the bulge.
        If syurui = 1 Then
            ex -= 10
        Else
            ex += 10
        End If
        ' f must start empty so that, when sen is False, the unit text drawn afterwards is an
        ' empty string.
        f = ""
        Select Case modori
            Case 0
                ue = sh
                If sen Then
                    f = "cm"
                End If
                moji = ue & f
                ' atai approximates half the label width at 15 pixels per character and is
                ' subtracted from ex to centre the text; "25cm" gives CInt(2 * 15) = 30.
                atai = CInt((moji.Length / 2) * 15)
                If write Then
                    ' Strings sorting from "a" up to but not including "{" are drawn in fntcc, 6
                    ' pixels higher and pushed 20 more pixels outward. Everything else is laid out
                    ' character by character.
                    If sh >= "a" And ue < "{" Then
                        If syurui = 1 Then
                            ex += 20
                        Else
                            ex -= 20
                        End If
                        g4.DrawString(ue, fntcc, Brushes.Black, ex - atai, ey - 18)
                        g4.DrawString(f, fnt1, Brushes.Black, ex - atai + (ue.Length * 15) + 2, ey - 12)
                    Else

                        ue = sh
                        ayph = ex - atai
                        xx1 = 0
                        xx2 = 0
                        ' Each character advances 14 pixels, while "√" advances 19. xx1 records
                        ' the x just after the last radical so the overbar starts there. The loop
                        ' consumes ue one character at a time.
                        For k = 1 To ue.Length
                            If Strings.Left(ue, 1) = "√" Then
                                g4.DrawString("√", fnt1, Brushes.Black, ayph, ey - 12)
                                ayph += 14 + 5
                                xx1 = ayph
                            Else
                                g4.DrawString(Strings.Left(ue, 1), fnt1, Brushes.Black, ayph, ey - 12)
                                ayph += 14
                            End If
                            ue = ue.Substring(1)
                        Next
                        ' The radical bar runs from the radical to 7 pixels past the last
                        ' character. It is drawn only if a "√" appeared, and it tilts by one
                        ' pixel.
                        xx2 = ayph + 7
                        If xx1 <> 0 Then
                            g4.DrawLine(pen2b, xx1, ey - 12 + 2, xx2, ey - 12 + 1)
                        End If
                        g4.DrawString(f, fnt1, Brushes.Black, ayph + 5, ey - 12)
                    End If
                End If
                ' The return value uses kyori and bai, not sh, so every mode reports the same
                ' scaled length whatever label is drawn.
                G4Senatai = CInt(kyori / bai)
            Case 1
                ' The label is the scaled length in text form. Math.Round and CInt both round
                ' halves to even, so the drawn number matches the return value.
                ue = Math.Round(kyori / bai).ToString
                If sen Then
                    f = "cm"
                End If
                moji = ue & f
                atai = CInt((moji.Length / 2) * 15)
                If write Then
                    If syurui = 1 Then
                        ex += 20
                    Else
                        ex -= 20
                    End If
                    ' The digits of a rounded number sort before "a", so numeric text takes the
                    ' plain fnt1 branch.
                    If ue >= "a" And ue < "{" Then
                        g4.DrawString(ue, fntcc, Brushes.Black, ex - atai, ey - 18)
                        g4.DrawString(f, fnt1, Brushes.Black, ex - atai + (ue.Length * 15) + 2, ey - 12)
                    Else
                        g4.DrawString(ue, fnt1, Brushes.Black, ex - atai, ey - 12)
                        g4.DrawString(f, fnt1, Brushes.Black, ex - atai + (ue.Length * 15), ey - 12)
                    End If
                End If
                G4Senatai = CInt(kyori / bai)
            Case 2
                ue = sh
                If sen Then
                    f = "cm"
                End If
                moji = ue & f
                atai = CInt((moji.Length / 2) * 15)
                If write Then
                    ' A leading "#" marks a fraction written as "#numerator/denominator#". For
                    ' "#3/4#", w7 becomes "3" and w11 becomes "4".
                    If Strings.Left(ue, 1) = "#" Then
                        ue = sh
                        w1 = ex - atai
                        w5 = ey - 20 + 11
                        ' If no "/" follows, gmoji is −1 and Strings.Left throws an
                        ' ArgumentException. The same happens if no closing "#" follows, because
                        ' the appended padding contains no "#".
                        ue = ue.Remove(0, 1) & " "
                        gmoji = ue.IndexOf("/")
                        Dim w7 As String = Strings.Left(ue, gmoji)
                        ue = ue.Remove(0, gmoji + 1) & "   　  "
                        gmoji = ue.IndexOf("#")
                        Dim w11 As String = Strings.Left(ue, gmoji)
                        ue = ue.Remove(0, gmoji) & "    　 "
                        ' A numerator of "0" or a denominator of "1" draws a single whole number.
                        ' Then w6 and sw6 stay 0, so the unit text sits right after it.
                        If w7 = "0" Then
                            g4.DrawString("0", fnt1, Brushes.Black, w1 + w2, w5)
                            w2 += 15
                            w3 += 1
                        Else
                            If w11 = "1" Then
                                g4.DrawString(w7, fnt1, Brushes.Black, w1 + w2, w5)
                                w2 += w7.Length * 15
                                w3 += w7.ToString.Length
                            Else
                                ' A shorter numerator is moved right 7 pixels per missing
                                ' character to centre it over the denominator. The fraction bar's
                                ' length follows the denominator, at 13 pixels per character plus
                                ' 5.
                                If w7.ToString.Length < w11.ToString.Length Then
                                    xx1 = (w11.ToString.Length - w7.ToString.Length) * 7
                                    g4.DrawString(w7.ToString, fnt1, Brushes.Black, w1 + w2 + 5 + xx1, w5 - 13)
                                    g4.DrawString(w11.ToString, fnt1, Brushes.Black, w1 + w2 + 5, 23 + w5 - 12)
                                    w6 = (w11.ToString.Length * 13) + 5
                                    g4.DrawLine(pen2b, w1 + w2 + 5, 25 + w5 - 12, w1 + w2 + w6 + 7, 25 + w5 - 12)
                                    w3 += (w11.ToString.Length + 1)
                                Else
                                    ' When the numerator is at least as long as the denominator,
                                    ' the denominator is the one moved right to centre it.
                                    xx1 = (w7.ToString.Length - w11.ToString.Length) * 7
                                    w10 = w1 + w2 + 5
                                    sw6 = 0
                                    sw10 = 0
                                    yph = 0
                                    yju = 0
                                    ' A "√" in the numerator sets sw10 as the start of its overbar
                                    ' and sets sw6 = 6 to lengthen the fraction bar. It also sets
                                    ' yju = 2 to move the denominator right.
                                    For k1 = 0 To w7.Length - 1
                                        If w7.Substring(k1, 1) = "√" Then
                                            g4.DrawString("√", fnt1, Brushes.Black, w10, w5 - 12)
                                            sw10 = w10 + 15 + 5
                                            w10 = w10 + 15 + 2
                                            sw6 = 6
                                            yju = 2
                                        Else
                                            g4.DrawString(w7.Substring(k1, 1), fnt1, Brushes.Black, w10, w5 - 13)
                                            w10 = w10 + 14
                                        End If
                                    Next
                                    If sw6 = 6 Then
                                        yph = w10 + 5
                                        g4.DrawLine(pen2b, sw10, w5 - 10, yph, w5 - 10)
                                    End If
                                    ' The denominator is drawn 23 pixels below the numerator row,
                                    ' and the bar lies between them at 25.
                                    g4.DrawString(w11.ToString, fnt1, Brushes.Black, w1 + w2 + 5 + xx1 + yju, 23 + w5 - 12)
                                    w6 = (w7.ToString.Length * 13) + 5
                                    g4.DrawLine(pen2b, w1 + w2 + 5, 25 + w5 - 12, w1 + w2 + w6 + 7 + sw6, 25 + w5 - 12)
                                End If
                            End If
                        End If
                        ' The unit follows the right end of the fraction bar, using the same w6 +
                        ' 7 + sw6 arithmetic.
                        If sen = True Then
                            g4.DrawString(f, fnt1, Brushes.Black, w1 + w2 + w6 + 7 + sw6 + 5, ey - 12)
                        End If
                    Else
                        ' This is the same lowercase rule as mode 0, but the net outward shift is
                        ' 10 pixels instead of 20.
                        If sh >= "a" And ue < "{" Then
                            If syurui = 1 Then
                                ex += 20 - 10
                            Else
                                ex -= 20 - 10
                            End If
                            g4.DrawString(ue, fntcc, Brushes.Black, ex - atai, ey - 18)
                            g4.DrawString(f, fnt1, Brushes.Black, ex - atai + (ue.Length * 15) + 2, ey - 12)
                        Else
                            ue = sh
                            ayph = ex - atai
                            xx1 = 0
                            xx2 = 0
                            For k = 1 To ue.Length
                                If Strings.Left(ue, 1) = "√" Then
                                    g4.DrawString("√", fnt1, Brushes.Black, ayph, ey - 12)
                                    ayph += 14 + 5
                                    xx1 = ayph
                                Else
                                    g4.DrawString(Strings.Left(ue, 1), fnt1, Brushes.Black, ayph, ey - 12)
                                    ayph += 14
                                End If
                                ue = ue.Substring(1)
                            Next
                            xx2 = ayph + 7
                            If xx1 <> 0 Then
                                g4.DrawLine(pen2b, xx1, ey - 12 + 2, xx2, ey - 12 + 1)
                            End If
                            ' Unlike mode 0, the unit call is skipped when sen is False, although
                            ' f is empty in that case anyway.
                            If sen = True Then
                                g4.DrawString(f, fnt1, Brushes.Black, ayph + 5, ey - 12)
                            End If
                        End If
                    End If
                End If
                G4Senatai = CInt(kyori / bai)
            Case 3
                ' Mode 3 is mode 1 without the extra 20-pixel outward shift.
                ue = Math.Round(kyori / bai).ToString
                If sen Then
                    f = "cm"
                End If
                moji = ue & f
                atai = CInt((moji.Length / 2) * 15)
                If write Then
                    If ue >= "a" And ue < "{" Then
                        g4.DrawString(ue, fntcc, Brushes.Black, ex - atai, ey - 18)
                        g4.DrawString(f, fnt1, Brushes.Black, ex - atai + (ue.Length * 15) + 2, ey - 12)
                    Else
                        g4.DrawString(ue, fnt1, Brushes.Black, ex - atai, ey - 12)
                        g4.DrawString(f, fnt1, Brushes.Black, ex - atai + (ue.Length * 15), ey - 12)
                    End If
                End If
                G4Senatai = CInt(kyori / bai)
        End Select
        ' The eight points run A, the three A-side offsets, the three B-side offsets, then B.
        ' DrawCurve's tension of 0.2 keeps the spline close to these points.
        If write Then
            Dim p As Point = New Point(ax, ay)
            Dim p1 As Point = New Point(x1, y1)
            Dim p2 As Point = New Point(x2, y2)
            Dim p3 As Point = New Point(x3, y3)
            Dim p4 As Point = New Point(x4, y4)
            Dim p5 As Point = New Point(x5, y5)
            Dim p6 As Point = New Point(x6, y6)
            Dim p7 As Point = New Point(bx, by)
            Dim mp() As Point = {p, p1, p2, p3, p4, p5, p6, p7}
            g4.DrawCurve(npen, mp, 0.2F)
        End If
    End Function

End Class
