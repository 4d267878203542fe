' Draws dashed arcs bowed to one side of a segment, with a length label at the crest, and also
' computes label positions, rotations, line intersections and short tick marks for equal segments
' and angles. Senatailong does the full job: it takes the segment's angle and rounded pixel
' length, places spline points at 1/7, 2/7 and 3/7 of the length from each end, and picks the side
' by syurui (1 versus any other value). Depending on modori, it returns either the scaled or the
' raw length. Senlonghyouji and Senhyouji repeat its label-point arithmetic without drawing.
' Tenkaiten is the rotation helper behind the tick-mark routines. Every array-returning helper
' fills elements 1 and 2 and leaves element 0 at zero.
Partial Public Class Form71
    Inherits Form

    ''' <summary>
    ''' Returns q/bai rounded for modori 0 and 1, the raw rounded pixel length for 2 and 3, and 0
    ''' for any other modori. With write False it draws nothing but returns the same value. sh
    ''' supplies the text in modes 0 and 2, modes 1 and 3 print the computed number, and sen appends
    ''' "cm".
    ''' </summary>
    Function Senatailong(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean, ByVal modori As Integer, ByVal write As Boolean) As Integer
        Const PI As Double = Math.PI


        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim p As Integer
        Dim q As Integer
        Dim r As Integer
        Dim s As String
        Dim s2 As Integer
        Dim t As Integer
        Dim u As Integer
        Dim w As Integer
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim q1 As Integer
        Dim r1 As Integer
        Dim s4 As Integer
        Dim t1 As Integer
        Dim atai As Integer

        Dim naiv As Integer

        Dim s3 As String
        Dim s5s As String
        Dim s5 As Integer
        Dim s6 As Integer

        Dim s8 As Integer
        Dim s9 As Integer

        Dim s91 As Integer
        Dim s92 As Integer

        Dim atai1 As Integer
        Dim atai2 As Integer
        Dim z5 As Integer
        Dim z6 As Integer
        Dim z7 As Integer
        Dim z8 As Integer
        Dim z9 As Integer
        Dim z10 As Integer

        Dim p1 As New Point
        Dim p2 As New Point
        Dim p3 As New Point
        Dim p4 As New Point
        Dim p5 As New Point
        Dim p6 As New Point
        Dim p7 As New Point
        Dim p8 As New Point

        Dim pnt(7) As Point

        Dim c1x As New Integer
        Dim c1y As New Integer

        ' Midpoint of the segment, used only by the crowding test below; the Double from / is
        ' rounded into an Integer.
        c1x = (ax + bx) / 2
        c1y = (ay + by) / 2

        ' A 4 px dash with a 4 px gap. This is set before the write check, so npen keeps this
        ' pattern even when this call draws nothing.
        npen.DashPattern = New Single() {4, 4, 4, 4}

        Dim aa As Single
        Dim bb As Single


        Dim cc As Single

        ' Direction of A to B in degrees. With screen y pointing down, a positive angle turns from
        ' +x toward +y, which the Cos/Sin offsets below rely on.
        aa = CType(Math.Atan2(by - ay, bx - ax) * 180 / PI, Single)

        ' Rounded pixel length. For example, A=(0,0) and B=(700,0) give q=700, then r=100, s2=200
        ' and t=300.
        q = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)


        r = CType(q / 7, Integer)
        s2 = CType(q * 2 / 7, Integer)
        t = CType(q * 3 / 7, Integer)

        ' Bow angles are the angles whose tangent is 150/q and 170/q. The bow is therefore steep
        ' on short segments and shallow on long ones: q=700 gives about 12.1° and 13.7°, and q=0
        ' gives 90°.
        bb = Math.Abs(CType(Math.Atan2(150, q) * 180 / PI, Single))
        cc = Math.Abs(CType(Math.Atan2(170, q) * 180 / PI, Single))

        ' syurui 1 adds the bow angle at A, so the arc bows toward increasing angle; every other
        ' value mirrors it. The factors 1.5, 1.2 and 1 tilt the near-end points most, so the curve
        ' rises roundly from each end. In the 700 px example the first point lies 100 px out at
        ' about 18.1°, near (95,31).
        If syurui = 1 Then
            i = ax + r * Math.Cos((aa + bb * 1.5) / 180 * PI)

            p = ay + r * Math.Sin((aa + bb * 1.5) / 180 * PI)

            j = ax + s2 * Math.Cos((aa + bb * 1.2) / 180 * PI)
            q1 = ay + s2 * Math.Sin((aa + bb * 1.2) / 180 * PI)

            k = ax + t * Math.Cos((aa + bb) / 180 * PI)
            r1 = ay + t * Math.Sin((aa + bb) / 180 * PI)


            ' From B the base direction is aa+180, pointing back at A, and the offset sign flips.
            ' Both halves therefore bow to the same side, mirroring the A-side points at 3/7, 2/7
            ' and 1/7.
            l = bx + t * Math.Cos((180 + aa - bb * 1) / 180 * PI)
            u = by + t * Math.Sin((180 + aa - bb * 1) / 180 * PI)

            m = bx + s2 * Math.Cos((180 + aa - bb * 1.2) / 180 * PI)
            s4 = by + s2 * Math.Sin((180 + aa - bb * 1.2) / 180 * PI)

            n = bx + r * Math.Cos((180 + aa - bb * 1.5) / 180 * PI)
            t1 = by + r * Math.Sin((180 + aa - bb * 1.5) / 180 * PI)


            ' Two anchor points lie 3/7 out from each end at the wider angle cc, and their average
            ' is the label point just outside the crest. In the example they fall near (292,71)
            ' and (409,71), giving about (350,71).
            w = ax + t * Math.Cos((aa + cc * 1) / 180 * PI)
            y = ay + t * Math.Sin((aa + cc * 1) / 180 * PI)

            x = bx + t * Math.Cos((180 + aa - cc) / 180 * PI)
            z = by + t * Math.Sin((180 + aa - cc) / 180 * PI)

        Else

            ' Mirror of the branch above: the bow angles are subtracted, so the arc bows toward
            ' decreasing angle.
            i = ax + r * Math.Cos((aa - bb * 1.5) / 180 * PI)

            p = ay + r * Math.Sin((aa - bb * 1.5) / 180 * PI)

            j = ax + s2 * Math.Cos((aa - bb * 1.2) / 180 * PI)
            q1 = ay + s2 * Math.Sin((aa - bb * 1.2) / 180 * PI)

            k = ax + t * Math.Cos((aa - bb) / 180 * PI)
            r1 = ay + t * Math.Sin((aa - bb) / 180 * PI)


            l = bx + t * Math.Cos((180 + aa + bb * 1) / 180 * PI)
            u = by + t * Math.Sin((180 + aa + bb * 1) / 180 * PI)

            m = bx + s2 * Math.Cos((180 + aa + bb * 1.2) / 180 * PI)
            s4 = by + s2 * Math.Sin((180 + aa + bb * 1.2) / 180 * PI)

            n = bx + r * Math.Cos((180 + aa + bb * 1.5) / 180 * PI)
            t1 = by + r * Math.Sin((180 + aa + bb * 1.5) / 180 * PI)

            w = ax + t * Math.Cos((aa - cc * 1) / 180 * PI)
            y = ay + t * Math.Sin((aa - cc * 1) / 180 * PI)

            x = bx + t * Math.Cos((180 + aa + cc * 1) / 180 * PI)
            z = by + t * Math.Sin((180 + aa + cc * 1) / 180 * PI)

        End If

        s5 = CType((w + x) / 2, Integer) '丸いポイントの座標
        s6 = CType((y + z) / 2, Integer) '丸いポイントの座標

        ' When the label point lies within about 31.6 px of the segment midpoint (squared distance
        ' under 1000), as on short segments, only its x offset from the midpoint is stretched by
        ' 1.8.
        If (s5 - c1x) ^ 2 + (s6 - c1y) ^ 2 < 1000 Then
            s5 = (s5 - c1x) * 1.8 + c1x
        End If

        ' Moves the label 20 px left for syurui 1 and right otherwise. Modes 0 and 2 undo this for
        ' labels starting with a lowercase letter, and mode 1 always undoes it.
        If syurui = 1 Then
            s5 = s5 - 20
        Else
            s5 = s5 + 20
        End If

        s = ""

        ' modori selects both the label text and the returned length.
        Select Case modori
            Case 0
                s3 = sh

                If sen = True Then
                    s = "cm"
                End If
                s5s = s3 & s

                ' Half the estimated width of label plus unit, at 15 px per character, used to
                ' centre the text on s5; "12cm" gives 30.
                s8 = CType(s5s.Length / 2 * 15, Integer)

                If write = True Then


                    ' Under binary comparison this is true for a label starting with a lowercase
                    ' a–z, since "{" follows "z". Such labels use fntcc, 6 px higher than fnt1
                    ' text, and the unit goes 2 px past their estimated width.
                    If sh >= "a" And s3 < "{" Then
                        If syurui = 1 Then
                            s5 = s5 + 20
                        Else
                            s5 = s5 - 20
                        End If

                        g.DrawString(s3, fntcc, System.Drawing.Brushes.Black, s5 - s8, s6 - 18)
                        g.DrawString(s, fnt1, System.Drawing.Brushes.Black, s5 - s8 + s3.Length * 15 + 2, s6 - 12)


                    Else
                        ' Other labels are drawn one character at a time, 14 px apart. A √ takes 5
                        ' extra pixels, and s91 records where the overbar over the radicand
                        ' starts.
                        s3 = sh
                        s9 = s5 - s8
                        s91 = 0
                        s92 = 0
                        ' The loop count is fixed from the full length, while s3 drops its first
                        ' character each pass, so Left always reads the next character.
                        For naiv = 1 To s3.Length
                            If Microsoft.VisualBasic.Left(s3, 1) = "√" Then
                                g.DrawString("√", fnt1, System.Drawing.Brushes.Black, s9, s6 - 12)
                                s9 = s9 + 14 + 5
                                s91 = s9
                            Else
                                g.DrawString(Microsoft.VisualBasic.Left(s3, 1), fnt1, System.Drawing.Brushes.Black, s9, s6 - 12)
                                s9 = s9 + 14
                            End If

                            s3 = s3.Substring(1)
                        Next
                        ' The overbar runs from just after the last √ to 7 px past the final
                        ' character. With no √, s91 stays 0 and no bar is drawn.
                        s92 = s9 + 7
                        If s91 <> 0 Then
                            g.DrawLine(pen2b, s91, s6 - 12 + 2, s92, s6 - 12 + 1)
                        End If

                        g.DrawString(s, fnt1, System.Drawing.Brushes.Black, s9 + 5, s6 - 12)

                    End If
                End If

                ' bai must be nonzero, because q/0 is infinite or NaN and the Integer conversion
                ' then throws OverflowException.
                atai = CType(q / bai, Integer)

            Case 1
                ' The segment is labelled with its own scaled length; q=700 and bai=10 print "70".
                s3 = Math.Round(q / bai).ToString

                If sen = True Then
                    s = "cm"
                End If
                s5s = s3 & s

                s8 = CType(s5s.Length / 2 * 15, Integer)

                If write = True Then
                    ' Unlike mode 0, the 20 px shift is undone for every label.
                    If syurui = 1 Then
                        s5 = s5 + 20
                    Else
                        s5 = s5 - 20
                    End If


                    If s3 >= "a" And s3 < "{" Then

                        g.DrawString(s3, fntcc, System.Drawing.Brushes.Black, s5 - s8, s6 - 18)
                        g.DrawString(s, fnt1, System.Drawing.Brushes.Black, s5 - s8 + s3.Length * 15 + 2, s6 - 12)

                    Else

                        g.DrawString(s3, fnt1, System.Drawing.Brushes.Black, s5 - s8, s6 - 12)
                        g.DrawString(s, fnt1, System.Drawing.Brushes.Black, s5 - s8 + s3.Length * 15, s6 - 12)

                    End If


                End If
                atai = CType(q / bai, Integer)

            Case 2


                ' Reads sh like mode 0, but also accepts a "#numerator/denominator#" fraction, and
                ' returns the unscaled length.
                s3 = sh

                If sen = True Then
                    s = "cm"
                End If
                s5s = s3 & s

                s8 = CType(s5s.Length / 2 * 15, Integer)


                If write = True Then

                    ' Fraction form: "#3/4#" gives bun "3" and bun1 "4". The 20 px shift is kept
                    ' here, and s8 counts every character of sh, including the # and / marks.
                    If Microsoft.VisualBasic.Left(s3, 1) = "#" Then
                        s3 = sh
                        atai1 = s5 - s8
                        ' The fraction is laid out relative to this line, 9 px above the label
                        ' point. The numerator is drawn 12–13 px above it, the denominator 11 px
                        ' below it and the bar 13 px below it.
                        atai2 = s6 - 20 + 11

                        s3 = s3.Remove(0, 1) + " "
                        Dim boti As Integer
                        Dim lyo As Integer
                        Dim lyo1 As Integer
                        Dim lyo2 As Integer
                        Dim lyo3 As Integer

                        ' A "/" is required after the opening #. Otherwise IndexOf returns -1 and
                        ' Left throws ArgumentException.
                        boti = s3.IndexOf("/")
                        Dim bun As String
                        bun = Microsoft.VisualBasic.Left(s3, boti)
                        s3 = s3.Remove(0, boti + 1) + "   　  "
                        ' A closing # is likewise required, since it ends the denominator.
                        boti = s3.IndexOf("#")
                        Dim bun1 As String
                        bun1 = Microsoft.VisualBasic.Left(s3, boti)
                        s3 = s3.Remove(0, boti) + "    　 "

                        ' A zero numerator is drawn as a single 0 with no bar. z7 starts at 0 on
                        ' every call and accumulates the width drawn so far.
                        If bun = "0" Then
                            g.DrawString("0", fnt1, System.Drawing.Brushes.Black, atai1 + z7, atai2)
                            z7 = z7 + 15
                            z8 = z8 + 1
                        Else
                            ' A denominator of exactly "1" shows only the numerator, at 15 px per
                            ' character.
                            If bun1 = "1" Then
                                g.DrawString(bun, fnt1, System.Drawing.Brushes.Black, atai1 + z7, atai2)
                                z7 = z7 + bun.Length * 15
                                z8 = z8 + bun.ToString.Length

                            Else
                                ' A shorter numerator is shifted right 7 px per missing character
                                ' to centre it, so "1/12" gives z5=7. The bar is 13 px per
                                ' denominator character plus 5, running from atai1+5 to atai1+38
                                ' for two digits.
                                If bun.ToString.Length < bun1.ToString.Length Then
                                    z5 = (bun1.ToString.Length - bun.ToString.Length) * 7
                                    g.DrawString(bun.ToString, fnt1, System.Drawing.Brushes.Black, atai1 + z7 + 5 + z5, atai2 - 13)
                                    g.DrawString(bun1.ToString, fnt1, System.Drawing.Brushes.Black, atai1 + z7 + 5, 23 + atai2 - 12)
                                    z6 = bun1.ToString.Length * 13 + 5
                                    g.DrawLine(pen2b, atai1 + z7 + 5, 25 + atai2 - 12, atai1 + z7 + z6 + 7, 25 + atai2 - 12)
                                    z8 = z8 + bun1.ToString.Length + 1
                                Else
                                    ' When the numerator is at least as long, it is drawn
                                    ' character by character so a √ can be handled. The
                                    ' denominator is centred instead, shifted 7 px per extra
                                    ' numerator character.
                                    z5 = (bun.ToString.Length - bun1.ToString.Length) * 7
                                    z9 = atai1 + z7 + 5
                                    z10 = 0
                                    lyo1 = 0
                                    lyo2 = 0
                                    lyo3 = 0
                                    For lyo = 0 To bun.Length - 1
                                        If bun.Substring(lyo, 1) = "√" Then
                                            g.DrawString("√", fnt1, System.Drawing.Brushes.Black, z9, atai2 - 12)
                                            ' The overbar start is taken before advancing, so it
                                            ' begins 3 px right of the next character. A root
                                            ' lengthens the fraction bar by 6 px (z10) and moves
                                            ' the denominator 2 px (lyo2).
                                            lyo1 = z9 + 15 + 5

                                            z9 = z9 + 15 + 2
                                            z10 = 6
                                            lyo2 = 2

                                        Else
                                            g.DrawString(bun.Substring(lyo, 1), fnt1, System.Drawing.Brushes.Black, z9, atai2 - 13)
                                            z9 = z9 + 14
                                        End If
                                    Next

                                    ' For "#√2/2#", the overbar runs from atai1+25 to atai1+41,
                                    ' the denominator sits at atai1+14 and the fraction bar ends
                                    ' at atai1+44.
                                    If z10 = 6 Then
                                        lyo3 = z9 + 5
                                        g.DrawLine(pen2b, lyo1, atai2 - 10, lyo3, atai2 - 10)
                                    End If

                                    g.DrawString(bun1.ToString, fnt1, System.Drawing.Brushes.Black, atai1 + z7 + 5 + z5 + lyo2, 23 + atai2 - 12)

                                    z6 = bun.ToString.Length * 13 + 5

                                    g.DrawLine(pen2b, atai1 + z7 + 5, 25 + atai2 - 12, atai1 + z7 + z6 + 7 + z10, 25 + atai2 - 12)
                                End If
                            End If
                        End If
                        ' The unit goes 5 px past the fraction bar. For a 0 numerator or a
                        ' denominator of 1, z6 and z10 stay 0, so the unit lands 12 px after the
                        ' drawn numerator.
                        If sen = True Then
                            g.DrawString(s, fnt1, System.Drawing.Brushes.Black, atai1 + z7 + z6 + 7 + z10 + 5, s6 - 12)
                        End If


                    Else
                        ' Non-fraction labels take the same two paths as mode 0, except that the
                        ' unit is drawn only when sen is True.
                        If sh >= "a" And s3 < "{" Then
                            If syurui = 1 Then
                                s5 = s5 + 20
                            Else
                                s5 = s5 - 20
                            End If
                            g.DrawString(s3, fntcc, System.Drawing.Brushes.Black, s5 - s8, s6 - 18)
                            g.DrawString(s, fnt1, System.Drawing.Brushes.Black, s5 - s8 + s3.Length * 15 + 2, s6 - 12)

                        Else
                            s3 = sh
                            s9 = s5 - s8
                            s91 = 0
                            s92 = 0
                            For naiv = 1 To s3.Length
                                If Microsoft.VisualBasic.Left(s3, 1) = "√" Then
                                    g.DrawString("√", fnt1, System.Drawing.Brushes.Black, s9, s6 - 12)
                                    s9 = s9 + 14 + 5
                                    s91 = s9
                                Else
                                    g.DrawString(Microsoft.VisualBasic.Left(s3, 1), fnt1, System.Drawing.Brushes.Black, s9, s6 - 12)
                                    s9 = s9 + 14
                                End If

                                s3 = s3.Substring(1)
                            Next
                            s92 = s9 + 7
                            If s91 <> 0 Then
                                g.DrawLine(pen2b, s91, s6 - 12 + 2, s92, s6 - 12 + 1)
                            End If

                            If sen = True Then
                                g.DrawString(s, fnt1, System.Drawing.Brushes.Black, s9 + 5, s6 - 12)
                            End If

                        End If


                    End If


                End If
                ' Returns the raw pixel length, ignoring bai.
                atai = Math.Round(q)

            Case 3
                ' Prints the scaled length as mode 1 does, but keeps the 20 px shift.
                s3 = Math.Round(q / bai).ToString
                If sen = True Then
                    s = "cm"
                End If
                s5s = s3 & s

                s8 = CType(s5s.Length / 2 * 15, Integer)


                If write = True Then

                    If s3 >= "a" And s3 < "{" Then
                        g.DrawString(s3, fntcc, System.Drawing.Brushes.Black, s5 - s8, s6 - 18)
                        g.DrawString(s, fnt1, System.Drawing.Brushes.Black, s5 - s8 + s3.Length * 15 + 2, s6 - 12)
                    Else

                        g.DrawString(s3, fnt1, System.Drawing.Brushes.Black, s5 - s8, s6 - 12)
                        g.DrawString(s, fnt1, System.Drawing.Brushes.Black, s5 - s8 + s3.Length * 15, s6 - 12)

                    End If

                End If
                atai = Math.Round(q)

        End Select
        ' The points run A, the A-side points, the B-side points, then B, so the curve starts and
        ' ends exactly on the endpoints.
        If write = True Then

            p1.X = ax
            p1.Y = ay
            p2.X = i
            p2.Y = p
            p3.X = j
            p3.Y = q1
            p4.X = k
            p4.Y = r1
            p5.X = l
            p5.Y = u
            p6.X = m
            p6.Y = s4
            p7.X = n
            p7.Y = t1
            p8.X = bx
            p8.Y = by

            pnt(0) = p1
            pnt(1) = p2
            pnt(2) = p3
            pnt(3) = p4
            pnt(4) = p5
            pnt(5) = p6
            pnt(6) = p7
            pnt(7) = p8

            ' A cardinal spline with a low tension of 0.2 keeps the curve close to the straight
            ' pieces between the points.
            g.DrawCurve(npen, pnt, 0.2)

        End If


        Return atai
    End Function

    ''' <summary>
    ''' Returns the label point Senatailong would compute for the same segment and side, before its
    ''' crowding stretch and 20 px shift. x is in element 1 and y in element 2.
    ''' </summary>
    Function Senlonghyouji(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal syurui As Integer) As Integer()
        Const PI As Double = Math.PI
        Dim aa As Single
        Dim bb As Single
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim q As Integer
        Dim r As Integer
        Dim s As Integer
        Dim t As Integer
        Dim s5 As Integer
        Dim s6 As Integer

        Dim cc As Single

        Dim p(2) As Integer
        Dim c1x As New Integer
        Dim c1y As New Integer

        c1x = (ax + bx) / 2
        c1y = (ay + by) / 2
        aa = CType(Math.Atan2(by - ay, bx - ax) * 180 / PI, Single)
        q = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)

        r = CType(q / 7, Integer)
        s = CType(q * 2 / 7, Integer)
        t = CType(q * 3 / 7, Integer)

        bb = Math.Abs(CType(Math.Atan2(150, q) * 180 / PI, Single))
        cc = Math.Abs(CType(Math.Atan2(170, q) * 180 / PI, Single))


        If syurui = 1 Then
            i = ax + t * Math.Cos((aa + cc * 1) / 180 * PI)
            k = ay + t * Math.Sin((aa + cc * 1) / 180 * PI)


            j = bx + t * Math.Cos((180 + aa - cc) / 180 * PI)
            l = by + t * Math.Sin((180 + aa - cc) / 180 * PI)

        Else
            i = ax + t * Math.Cos((aa - cc * 1) / 180 * PI)
            k = ay + t * Math.Sin((aa - cc * 1) / 180 * PI)


            j = bx + t * Math.Cos((180 + aa + cc * 1) / 180 * PI)
            l = by + t * Math.Sin((180 + aa + cc * 1) / 180 * PI)

        End If

        s5 = CType((i + j) / 2, Integer) '丸いポイントの座標
        s6 = CType((k + l) / 2, Integer) '丸いポイントの座標

        p(1) = s5
        p(2) = s6

        Senlonghyouji = p


    End Function

    ''' <summary>
    ''' Same as Senlonghyouji but with 110 instead of 170, so the point sits closer to the segment;
    ''' q=700 gives about 8.9° instead of 13.7°.
    ''' </summary>
    Function Senhyouji(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal syurui As Integer) As Integer()
        Const PI As Double = Math.PI
        Dim aa As Single
        Dim bb As Single
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim q As Integer
        Dim r As Integer
        Dim s As Integer
        Dim t As Integer
        Dim s5 As Integer
        Dim s6 As Integer

        Dim cc As Single

        Dim p(2) As Integer
        Dim c1x As New Integer
        Dim c1y As New Integer


        c1x = (ax + bx) / 2
        c1y = (ay + by) / 2
        aa = CType(Math.Atan2(by - ay, bx - ax) * 180 / PI, Single)
        q = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)


        r = CType(q / 7, Integer)
        s = CType(q * 2 / 7, Integer)
        t = CType(q * 3 / 7, Integer)

        bb = Math.Abs(CType(Math.Atan2(80, q) * 180 / PI, Single))
        cc = Math.Abs(CType(Math.Atan2(110, q) * 180 / PI, Single))

        If syurui = 1 Then
            i = ax + t * Math.Cos((aa + cc * 1) / 180 * PI)
            k = ay + t * Math.Sin((aa + cc * 1) / 180 * PI)


            j = bx + t * Math.Cos((180 + aa - cc) / 180 * PI)
            l = by + t * Math.Sin((180 + aa - cc) / 180 * PI)

        Else
            i = ax + t * Math.Cos((aa - cc * 1) / 180 * PI)
            k = ay + t * Math.Sin((aa - cc * 1) / 180 * PI)


            j = bx + t * Math.Cos((180 + aa + cc * 1) / 180 * PI)
            l = by + t * Math.Sin((180 + aa + cc * 1) / 180 * PI)

        End If

        s5 = CType((i + j) / 2, Integer) '丸いポイントの座標
        s6 = CType((k + l) / 2, Integer) '丸いポイントの座標

        p(1) = s5
        p(2) = s6

        Senhyouji = p


    End Function

    ''' <summary>
    ''' Rotates (xx,yy) about (cx,cy) by an degrees and rounds the result; on screen a positive
    ''' angle turns clockwise. Centre (0,0), point (10,0) and an=90 give (0,10).
    ''' </summary>
    Function Tenkaiten(ByVal cx As Integer, ByVal cy As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal an As Single) As Integer()
        Const PI As Double = Math.PI
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer

        Dim p(2) As Integer
        Dim an1 As Single

        an1 = an / 180 * PI

        k = xx - cx
        l = yy - cy

        i = cx + k * Math.Cos(an1) - l * Math.Sin(an1)
        j = cy + k * Math.Sin(an1) + l * Math.Cos(an1)

        p(1) = i
        p(2) = j

        Tenkaiten = p
    End Function

    ''' <summary>
    ''' Returns where the infinite lines through (x1,y1)-(x2,y2) and (x3,y3)-(x4,y4) meet, x in
    ''' element 1 and y in element 2, each rounded.
    ''' </summary>
    Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()

        Dim i As Integer
        Dim j As Integer

        Dim k1 As Integer
        Dim k2 As Integer

        Dim p(2) As Integer
        Dim flg As Boolean
        flg = False
        If flg = True Then

            j = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
            i = ((x2 - x1) * (x4 - x3) * (y3 - y1)) + ((y2 - y1) * (x4 - x3) * x1) - ((y4 - y3) * (x2 - x1) * x3)
            j = CType(i / j, Integer)

            If x1 <> x2 Then
                i = CType((y2 - y1) * (j - x1) / (x2 - x1) + y1, Integer)
            Else
                i = CType((y4 - y3) * (j - x3) / (x4 - x3) + y3, Integer)
            End If
        Else

            ' The slope equation is cross-multiplied, so vertical lines need no special case. For
            ' parallel lines k1 is 0, the division gives infinity or NaN, and the conversion
            ' throws OverflowException.
            k1 = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)

            ' The three-factor products are Integer arithmetic, so large coordinates can overflow
            ' before the division.
            k2 = (y3 - y2) * (x2 - x1) * (x4 - x3) + x2 * (y2 - y1) * (x4 - x3) - x3 * (y4 - y3) * (x2 - x1)
            j = CType(k2 / k1, Integer)


            ' For y the roles of x and y swap. The diagonals (0,0)-(10,10) and (0,10)-(10,0) give
            ' x = 1000/200 = 5 and y = -1000/-200 = 5.
            k2 = (x2 - x1) * (y4 - y3) - (x4 - x3) * (y2 - y1)

            k1 = (x3 - x2) * (y2 - y1) * (y4 - y3) + y2 * (x2 - x1) * (y4 - y3) - y3 * (x4 - x3) * (y2 - y1)

            i = CType(k1 / k2, Integer)

        End If

        p(1) = j
        p(2) = i

        Kouten = p
    End Function

    ''' <summary>
    ''' Draws two parallel 16 px strokes, 6 px apart, crossing the segment's midpoint at right
    ''' angles.
    ''' </summary>
    Sub SenEkigo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer


        Dim x(4) As Integer
        Dim sx(4) As Integer

        Dim y(4) As Integer
        Dim sy(4) As Integer


        Dim p(2) As Integer


        i = (x1 + x2) / 2
        j = (y1 + y2) / 2

        Dim kakudo As Single

        ' Direction from the second point to the first. The extra 90° turns the horizontal
        ' template square to the segment, and either direction works because a stroke turned 180°
        ' is the same stroke.
        kakudo = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI

        x(1) = -8 + i
        x(2) = 8 + i

        x(3) = -8 + i
        x(4) = 8 + i

        y(1) = -3 + j
        y(2) = -3 + j

        y(3) = 3 + j
        y(4) = 3 + j


        ' For (0,0)-(100,0), kakudo is 180 and the rotation is 270, giving vertical strokes at
        ' x=47 and x=53 from y=-8 to 8.
        For k = 1 To 4
            p = Tenkaiten(i, j, x(k), y(k), kakudo + 90)

            sx(k) = p(1)
            sy(k) = p(2)
        Next

        g.DrawLine(pen2b, sx(1), sy(1), sx(2), sy(2))

        g.DrawLine(pen2b, sx(3), sy(3), sx(4), sy(4))


    End Sub

    ''' <summary>
    ''' Same mark as KoEkigo but drawn with g4: two 16 px strokes, 6 px apart, centred rr out from
    ''' (cx,cy) along the mean of an1 and an2.
    ''' </summary>
    Sub GKoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim i As Integer

        Dim x(4) As Integer
        Dim sx(4) As Integer

        Dim y(4) As Integer
        Dim sy(4) As Integer


        Dim p(2) As Integer

        x(1) = cx + rr - 8
        x(2) = cx + rr + 8

        x(3) = cx + rr - 8
        x(4) = cx + rr + 8

        y(1) = cy - 3
        y(2) = cy - 3
        y(3) = cy + 3
        y(4) = cy + 3


        For i = 1 To 4

            ' The direction is the plain mean of the two angles, so callers must pass angles whose
            ' mean is the wanted direction; 350 and 10 average to 180.
            p = Tenkaiten(cx, cy, x(i), y(i), (an1 + an2) / 2)

            sx(i) = p(1)
            sy(i) = p(2)

        Next

        g4.DrawLine(pen2b, sx(1), sy(1), sx(2), sy(2))
        g4.DrawLine(pen2b, sx(3), sy(3), sx(4), sy(4))

    End Sub


    ''' <summary>
    ''' Draws two radial 16 px strokes, 6 px apart, from rr-8 to rr+8 out from the vertex along the
    ''' mean direction of an1 and an2.
    ''' </summary>
    Sub KoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim i As Integer

        Dim x(4) As Integer
        Dim sx(4) As Integer

        Dim y(4) As Integer
        Dim sy(4) As Integer


        Dim p(2) As Integer

        x(1) = cx + rr - 8
        x(2) = cx + rr + 8

        x(3) = cx + rr - 8
        x(4) = cx + rr + 8

        y(1) = cy - 3
        y(2) = cy - 3
        y(3) = cy + 3
        y(4) = cy + 3


        For i = 1 To 4

            p = Tenkaiten(cx, cy, x(i), y(i), (an1 + an2) / 2)

            sx(i) = p(1)
            sy(i) = p(2)

        Next

        g.DrawLine(pen2b, sx(1), sy(1), sx(2), sy(2))
        g.DrawLine(pen2b, sx(3), sy(3), sx(4), sy(4))

    End Sub


    ''' <summary>
    ''' Single-stroke form of KoEkigo: one radial 16 px stroke centred rr out along the mean
    ''' direction.
    ''' </summary>
    Sub KoEkigo1(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim i As Integer

        Dim x(2) As Integer
        Dim sx(2) As Integer

        Dim y(2) As Integer
        Dim sy(2) As Integer


        Dim p(2) As Integer

        x(1) = cx + rr - 8
        x(2) = cx + rr + 8

        y(1) = cy
        y(2) = cy


        For i = 1 To 2

            p = Tenkaiten(cx, cy, x(i), y(i), (an1 + an2) / 2)

            sx(i) = p(1)
            sy(i) = p(2)

        Next

        g.DrawLine(pen2b, sx(1), sy(1), sx(2), sy(2))


    End Sub

End Class
