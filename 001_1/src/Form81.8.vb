' Draws measurement annotations for figures onto the form's shared graphics surfaces: a dashed
' bowed curve between two points with a length label, the point where such a label sits, and short
' tick marks across segments or along rays. Senatailong does most of the work. It takes the
' chord's length and angle, places six points on a symmetric arc, finds a label anchor on a
' slightly wider arc, formats the label by mode and, if asked, draws the label and curve.
' Senlonghyouji and Senhyouji repeat the anchor step without drawing, and Tenkaiten rotates points
' for the tick routines. All drawing uses the members g, g4, npen, pen2b, fnt1 and fntcc, which
' must be ready before any call.
Partial Public Class Form81
    Inherits Form

    ''' <summary>
    ''' Returns a value derived from the chord between (ax, ay) and (bx, by). For modori 0 and 1 it
    ''' is the pixel length divided by bai and rounded into Integer, so bai must be nonzero; for 2
    ''' and 3 it is the pixel length itself. For any other modori no label is drawn and the result
    ''' stays 0. With write False the same value is returned and nothing is drawn.
    ''' </summary>
    Function Senatailong(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer,
                    sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer
        '(x1,y1),(x2,y2) を結んでそれと直行する線を描く。syuruiは1=右 2=左
        'hyouji 0=(あ) 1=(2) 2=(あ/い#) 3=(2.4)
        'Senatailong = 長さを戻す modori 0=(あ) 1=(2) 3=(2.4) write 書くか書かないか
        '0=(あ) sh=(あ) write=書く Sentail xx, yy, bai, syurui, "b", True, True
        'Senatailong = Senatailong(ax, ay, bx, by, 5, 1, “ブ”, False, 1, False)までかく

        Dim cyunncyuu As Integer '中点
        Dim m As Integer
        Dim sita As Single
        Dim ssed As Single
        Dim ssee As Single
        Dim x1, x2, x3, x4, x5, x6 As Integer
        Dim y1, y2, y3, y4, y5, y6 As Integer
        Dim cyunncyuuX, cyunncyuuy As Integer
        Dim qu1, qu2, qu3, lcyunncyuu, qx1, qx2, qy1 As Integer
        Dim qy2 As Integer

        ' Chord midpoint; the Double from / is rounded when stored in Integer, e.g. (3 + 6) / 2 =
        ' 4.5 becomes 4 under round-half-to-even.
        cyunncyuu = (ax + bx) / 2
        m = (ay + by) / 2

        ' Changes the shared npen even when write is False; the closing DrawCurve relies on this
        ' dash.
        npen.DashPattern = New Single() {4, 4, 4, 4}

        ' Chord direction in degrees, in screen coordinates where y grows downward; every arc
        ' point below is placed at this angle plus or minus a bow angle.
        sita = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI

        ' Pixel length rounded to Integer; the arc points sit 1/7, 2/7 and 3/7 of it from each
        ' end, e.g. 100, 200 and 300 px for a 700 px chord.
        lcyunncyuu = Math.Sqrt(((ax - bx) ^ 2) + ((ay - by) ^ 2))
        qu1 = lcyunncyuu / 7
        qu2 = lcyunncyuu * 2 / 7
        qu3 = lcyunncyuu * 3 / 7

        ' Bow angles shrink as the chord grows: atan2(150, L) for the curve and the larger
        ' atan2(170, L) for the label anchor. For L = 700 they are about 12.1° and 13.7°; for L =
        ' 70 about 65° and 67.6°, so short chords bow much more.
        ssed = Math.Abs(Math.Atan2(150, lcyunncyuu) * 180 / Math.PI)
        ssee = Math.Abs(Math.Atan2(170, lcyunncyuu) * 180 / Math.PI)

        ' syurui 1 adds the bow angle at a and subtracts it from the reverse direction at b; any
        ' other value mirrors both, putting the arc on the other side of the chord. Points nearer
        ' the ends use larger multiples (1.5, 1.2, 1.0), so the curve leaves each end steeply and
        ' flattens toward the middle.
        If syurui = 1 Then
            x1 = ax + qu1 * Math.Cos((sita + ssed * 1.5) / 180 * Math.PI)
            y1 = ay + qu1 * Math.Sin((sita + ssed * 1.5) / 180 * Math.PI)
            x2 = ax + qu2 * Math.Cos((sita + ssed * 1.2) / 180 * Math.PI)
            y2 = ay + qu2 * Math.Sin((sita + ssed * 1.2) / 180 * Math.PI)
            x3 = ax + qu3 * Math.Cos((sita + ssed * 1) / 180 * Math.PI)
            y3 = ay + qu3 * Math.Sin((sita + ssed * 1) / 180 * Math.PI)

            x4 = bx + qu3 * Math.Cos((180 + sita - ssed * 1) / 180 * Math.PI)
            y4 = by + qu3 * Math.Sin((180 + sita - ssed * 1) / 180 * Math.PI)
            x5 = bx + qu2 * Math.Cos((180 + sita - ssed * 1.2) / 180 * Math.PI)
            y5 = by + qu2 * Math.Sin((180 + sita - ssed * 1.2) / 180 * Math.PI)
            x6 = bx + qu1 * Math.Cos((180 + sita - ssed * 1.5) / 180 * Math.PI)
            y6 = by + qu1 * Math.Sin((180 + sita - ssed * 1.5) / 180 * Math.PI)

            ' Anchor endpoints lie 3/7 of the chord from each end on the steeper ssee angle, so
            ' they sit farther from the chord than x3 and x4.
            qx1 = ax + qu3 * Math.Cos((sita + ssee * 1) / 180 * Math.PI)
            qy1 = ay + qu3 * Math.Sin((sita + ssee * 1) / 180 * Math.PI)

            qx2 = bx + qu3 * Math.Cos((180 + sita - ssee * 1) / 180 * Math.PI)
            qy2 = by + qu3 * Math.Sin((180 + sita - ssee * 1) / 180 * Math.PI)

        Else
            x1 = ax + qu1 * Math.Cos((sita - ssed * 1.5) / 180 * Math.PI)
            y1 = ay + qu1 * Math.Sin((sita - ssed * 1.5) / 180 * Math.PI)
            x2 = ax + qu2 * Math.Cos((sita - ssed * 1.2) / 180 * Math.PI)
            y2 = ay + qu2 * Math.Sin((sita - ssed * 1.2) / 180 * Math.PI)
            x3 = ax + qu3 * Math.Cos((sita - ssed * 1) / 180 * Math.PI)
            y3 = ay + qu3 * Math.Sin((sita - ssed * 1) / 180 * Math.PI)

            x4 = bx + qu3 * Math.Cos((180 + sita + ssed * 1) / 180 * Math.PI)
            y4 = by + qu3 * Math.Sin((180 + sita + ssed * 1) / 180 * Math.PI)
            x5 = bx + qu2 * Math.Cos((180 + sita + ssed * 1.2) / 180 * Math.PI)
            y5 = by + qu2 * Math.Sin((180 + sita + ssed * 1.2) / 180 * Math.PI)
            x6 = bx + qu1 * Math.Cos((180 + sita + ssed * 1.5) / 180 * Math.PI)
            y6 = by + qu1 * Math.Sin((180 + sita + ssed * 1.5) / 180 * Math.PI)

            qx1 = ax + qu3 * Math.Cos((sita - ssee * 1) / 180 * Math.PI)
            qy1 = ay + qu3 * Math.Sin((sita - ssee * 1) / 180 * Math.PI)

            qx2 = bx + qu3 * Math.Cos((180 + sita + ssee * 1) / 180 * Math.PI)
            qy2 = by + qu3 * Math.Sin((180 + sita + ssee * 1) / 180 * Math.PI)
        End If
        ' Worked example: a = (0, 0), b = (700, 0), syurui 1 puts the two points near (292, 71)
        ' and (408, 71), giving an anchor of about (350, 71).
        cyunncyuuX = (qx1 + qx2) / 2
        cyunncyuuy = (qy1 + qy2) / 2

        ' When the anchor is within about 31.6 px of the chord midpoint (squared distance under
        ' 1000), only its x offset is stretched by 1.8. For L = 70 on a horizontal chord the
        ' anchor is (35, 28), squared distance 784, and x stays 35 because the offset is purely
        ' vertical.
        If ((cyunncyuuX - cyunncyuu) ^ 2 + (cyunncyuuy - m) ^ 2) < 1000 Then
            cyunncyuuX = ((cyunncyuuX - cyunncyuu) * 1.8) + cyunncyuu
        End If

        ' Moves the anchor 20 px left for syurui 1 and right otherwise. Mode 1 always undoes this,
        ' modes 0 and 2 undo it only for labels in the "a" to "{" range, and mode 3 keeps it.
        If syurui = 1 Then
            cyunncyuuX = cyunncyuuX - 20
        Else
            cyunncyuuX = cyunncyuuX + 20
        End If

        ' sn holds the unit text: "cm" when sen is True, otherwise empty.
        Dim sn As String
        Dim len As Integer
        sn = ""
        ' modori picks the label: 0 draws sh, 1 the scaled length, 2 sh with fraction support, 3
        ' the scaled length with the shift kept.
        Select Case modori
            Case 0
                Dim s As String = ""
                Dim sn2 As String

                s = sh
                If sen = True Then sn = "cm"
                sn2 = s & sn
                ' Rough half-width for centring at 15 px per character, unit included: "ab" plus
                ' "cm" gives 4 / 2 * 15 = 30, so the text starts 30 px left of the anchor.
                len = (sn2.Length / 2) * 15
                If write = True Then
                    ' Labels sorting from "a" up to but not including "{" are drawn whole in
                    ' fntcc, 6 px higher than fnt1 text, with the unit placed 15 px per character
                    ' plus 2 after them.
                    If sh >= "a" And s < "{" Then
                        If syurui = 1 Then
                            cyunncyuuX = cyunncyuuX + 20
                        Else
                            cyunncyuuX = cyunncyuuX - 20
                        End If
                        g.DrawString(s, fntcc, Brushes.Black, cyunncyuuX - len, cyunncyuuy - 18)
                        g.DrawString(sn, fnt1, Brushes.Black, cyunncyuuX - len + s.Length * 15 + 2, cyunncyuuy - 12)
                    Else
                        ' Other labels are drawn one character at a time, 14 px apart, so a "√"
                        ' can be followed by an overline.
                        Dim su, ssr, sued As Integer
                        s = sh
                        su = cyunncyuuX - len
                        ssr = 0
                        sued = 0
                        For ssa = 1 To s.Length
                            ' A "√" takes 19 px, and ssr records where its radicand starts; with
                            ' several roots only the last position is kept.
                            If Strings.Left(s, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, su, cyunncyuuy - 12)
                                su = su + 14 + 5
                                ssr = su
                            Else
                                g.DrawString(Strings.Left(s, 1), fnt1, Brushes.Black, su, cyunncyuuy - 12)
                                su = su + 14
                            End If
                            s = s.Substring(1)
                        Next
                        ' The overline runs from after the last root to 7 px past the final
                        ' character, near the text top.
                        sued = su + 7
                        If ssr <> 0 Then g.DrawLine(pen2b, ssr, cyunncyuuy - 12 + 2, sued, cyunncyuuy - 12 + 1)
                        ' The unit follows 5 px after the text; when sen is False sn is empty and
                        ' adds nothing visible.
                        g.DrawString(sn, fnt1, Brushes.Black, su + 5, cyunncyuuy - 12)
                    End If
                End If
                'hyouji = (あ)
                Senatailong = (lcyunncyuu / bai)
            Case 1
                Dim s As String = ""
                Dim sn2 As String

                ' Label is the rounded scaled length, e.g. 700 px with bai 5 shows "140"; digit
                ' strings sort before "a", so the fnt1 branch below draws it.
                s = Math.Round(lcyunncyuu / bai).ToString
                If sen = True Then sn = "cm"
                sn2 = s & sn
                len = (sn2.Length / 2) * 15
                If write = True Then
                    ' The shift is undone unconditionally here, so the number is centred on the
                    ' anchor itself.
                    If syurui = 1 Then
                        cyunncyuuX = cyunncyuuX + 20
                    Else
                        cyunncyuuX = cyunncyuuX - 20
                    End If
                    If s >= "a" And s < "{" Then
                        g.DrawString(s, fntcc, Brushes.Black, cyunncyuuX - len, cyunncyuuy - 18)
                        g.DrawString(sn, fnt1, Brushes.Black, cyunncyuuX - len + s.Length * 15 + 2, cyunncyuuy - 12)
                    Else
                        g.DrawString(s, fnt1, Brushes.Black, cyunncyuuX - len, cyunncyuuy - 12)
                        g.DrawString(sn, fnt1, Brushes.Black, cyunncyuuX - len + s.Length * 15, cyunncyuuy - 12)
                    End If
                End If
                'hyouji = (2)
                Senatailong = (lcyunncyuu / bai)
            Case 2
                Dim s As String = ""
                Dim sn2 As String

                s = sh
                If sen = True Then sn = "cm"
                sn2 = s & sn
                len = (sn2.Length / 2) * 15

                If write = True Then
                    '分数はここに書く////////////////////////////////////////////////////////////////////////////
                    If Strings.Left(s, 1) = "#" Then
                        s = sh
                        Dim sx, sy, ssu, sbunsu, lbunsu, uenoidou As Integer
                        Dim ssn, ssn1, ssn2 As Integer
                        Dim bunsu_sbun, bunnsenn As String
                        'sx = (あ)の長さ  
                        'sy = ひとつの下でくらべる位置
                        'ssu = ひとつの下でくらべる位置を＃の場所から動かす 
                        'lbunsu = 分数の長さ
                        sx = cyunncyuuX - len
                        ' Fraction baseline is 9 px above the anchor; the numerator goes 13 px
                        ' above it, the denominator 11 px below and the bar 13 px below.
                        sy = cyunncyuuy - 20 + 11
                        ' Parsing "#3/4#": dropping the leading "#" leaves "3/4# ", "/" is at
                        ' index 1 so the numerator is "3"; the rest becomes "4# " plus padding,
                        ' "#" is at index 1 and the denominator is "4".
                        s = s.Remove(0, 1) & " "
                        sbunsu = s.IndexOf("/")

                        bunsu_sbun = Strings.Left(s, sbunsu)
                        s = s.Remove(0, sbunsu + 1) & "   " & "　  "

                        sbunsu = s.IndexOf("#")
                        bunnsenn = Strings.Left(s, sbunsu)
                        s = s.Remove(0, sbunsu) & "    " & "　 "
                        '文の書くかき方
                        'sxは始点  ssuは分子の大きなっている    
                        If bunsu_sbun = "0" Then
                            g.DrawString("0", fnt1, Brushes.Black, sx + ssu, sy)
                            ssu = ssu + 15
                            ssn = ssn + 1
                        Else
                            If bunnsenn = "1" Then
                                g.DrawString(bunsu_sbun, fnt1, Brushes.Black, sx + ssu, sy)
                                ssu = ssu + bunsu_sbun.Length * 15
                                ssn = ssn + bunsu_sbun.ToString.Length
                            Else
                                ' A shorter numerator is shifted right 7 px per missing character
                                ' to centre it over the denominator. The bar is 13 px per
                                ' denominator character plus 5, so "1/12" gives a 7 px shift and a
                                ' bar from sx + 5 to sx + 38.
                                If bunsu_sbun.ToString.Length < bunnsenn.ToString.Length Then
                                    uenoidou = (bunnsenn.ToString.Length - bunsu_sbun.ToString.Length) * 7
                                    g.DrawString(bunsu_sbun.ToString, fnt1, Brushes.Black, sx + ssu + 5 + uenoidou, sy - 13)
                                    g.DrawString(bunnsenn.ToString, fnt1, Brushes.Black, sx + ssu + 5, 23 + sy - 12)
                                    lbunsu = bunnsenn.ToString.Length * 13 + 5
                                    g.DrawLine(pen2b, sx + ssu + 5, 25 + sy - 12, sx + ssu + lbunsu + 7, 25 + sy - 12)
                                    ssn = ssn + bunnsenn.ToString.Length + 1
                                Else
                                    ' Otherwise the denominator is the one shifted, and the
                                    ' numerator is drawn character by character so a "√" in it can
                                    ' get an overline. For "3/4" the shift is 0 and the bar runs
                                    ' from sx + 5 to sx + 25.
                                    uenoidou = (bunsu_sbun.ToString.Length - bunnsenn.ToString.Length) * 7
                                    ssn1 = sx + ssu + 5
                                    ssn2 = 0
                                    Dim sn5, ssn3, sn6 As Integer
                                    sn5 = 0
                                    ssn3 = 0
                                    sn6 = 0
                                    For ke = 0 To bunsu_sbun.Length - 1
                                        ' A root moves the pen 17 px and marks the overline start
                                        ' 3 px beyond that. It also sets ssn2 = 6 to lengthen the
                                        ' bar and sn6 = 2 to nudge the denominator right.
                                        If bunsu_sbun.Substring(ke, 1) = "√" Then
                                            g.DrawString("√", fnt1, Brushes.Black, ssn1, sy - 12)
                                            sn5 = ssn1 + 15 + 5
                                            ssn1 = ssn1 + 15 + 2
                                            ssn2 = 6
                                            sn6 = 2
                                        Else
                                            g.DrawString(bunsu_sbun.Substring(ke, 1), fnt1, Brushes.Black, ssn1, sy - 13)
                                            ssn1 = ssn1 + 14
                                        End If
                                    Next
                                    ' The overline is drawn once, from after the last root to 5 px
                                    ' past the numerator's end, 10 px above the baseline.
                                    If ssn2 = 6 Then
                                        ssn3 = ssn1 + 5
                                        g.DrawLine(pen2b, sn5, sy - 10, ssn3, sy - 10)
                                    End If

                                    g.DrawString(bunnsenn.ToString, fnt1, Brushes.Black, sx + ssu + 5 + uenoidou + sn6, 23 + sy - 12)
                                    lbunsu = bunsu_sbun.ToString.Length * 13 + 5
                                    g.DrawLine(pen2b, sx + ssu + 5, 25 + sy - 12, sx + ssu + lbunsu + 7 + ssn2, 25 + sy - 12)
                                End If
                            End If
                        End If
                        If sen = True Then
                            ' Unit after the fraction: for "#3/4#" it lands at sx + 30, on the
                            ' anchor's text line rather than the fraction baseline.
                            g.DrawString(sn, fnt1, Brushes.Black, sx + ssu + lbunsu + 7 + ssn2 + 5, cyunncyuuy - 12)
                        End If
                        '分数はここに書く++++++++++++++ここまで////////////////////////////////////////////////////////////////////////////
                    Else
                        ' Non-fraction labels follow the mode 0 rules, except that the unit is
                        ' drawn only when sen is True.
                        If sh >= "a" And s < "{" Then
                            If syurui = 1 Then
                                cyunncyuuX = cyunncyuuX + 20
                            Else
                                cyunncyuuX = cyunncyuuX - 20
                            End If
                            g.DrawString(s, fntcc, Brushes.Black, cyunncyuuX - len, cyunncyuuy - 18)
                            g.DrawString(sn, fnt1, Brushes.Black, cyunncyuuX - len + s.Length * 15 + 2, cyunncyuuy - 12)
                        Else
                            Dim su, ssr, sued As Integer
                            s = sh
                            su = cyunncyuuX - len
                            ssr = 0
                            sued = 0
                            For ssa = 1 To s.Length
                                If Strings.Left(s, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, su, cyunncyuuy - 12)
                                    su = su + 14 + 5
                                    ssr = su
                                Else
                                    g.DrawString(Strings.Left(s, 1), fnt1, Brushes.Black, su, cyunncyuuy - 12)
                                    su = su + 14
                                End If
                                s = s.Substring(1)
                            Next
                            sued = su + 7
                            If ssr <> 0 Then g.DrawLine(pen2b, ssr, cyunncyuuy - 12 + 2, sued, cyunncyuuy - 12 + 1)
                            If sen = True Then g.DrawString(sn, fnt1, Brushes.Black, su + 5, cyunncyuuy - 12)
                        End If
                    End If
                End If
                '        (あ/い#)
                Senatailong = Math.Round(lcyunncyuu)
            Case 3
                Dim s As String = ""
                Dim sn2 As String

                ' Mode 3 labels the scaled length like mode 1 but keeps the 20 px shift, so the
                ' number sits beside the anchor.
                s = Math.Round(lcyunncyuu / bai).ToString
                If sen = True Then sn = "cm"
                sn2 = s & sn
                len = (sn2.Length / 2) * 15
                If write = True Then
                    If s >= "a" And s < "{" Then
                        g.DrawString(s, fntcc, Brushes.Black, cyunncyuuX - len, cyunncyuuy - 18)
                        g.DrawString(sn, fnt1, Brushes.Black, cyunncyuuX - len + s.Length * 15 + 2, cyunncyuuy - 12)
                    Else
                        g.DrawString(s, fnt1, Brushes.Black, cyunncyuuX - len, cyunncyuuy - 12)
                        g.DrawString(sn, fnt1, Brushes.Black, cyunncyuuX - len + s.Length * 15, cyunncyuuy - 12)
                    End If
                End If
                '      (2.4)
                Senatailong = Math.Round(lcyunncyuu)
        End Select

        ' The curve passes through a, the six arc points and b; tension 0.2 keeps it close to the
        ' straight segments joining them.
        If write = True Then
            Dim spt1 As Point = New Point(ax, ay)
            Dim spt2 As Point = New Point(x1, y1)
            Dim spt3 As Point = New Point(x2, y2)
            Dim spt4 As Point = New Point(x3, y3)
            Dim spt5 As Point = New Point(x4, y4)
            Dim spt6 As Point = New Point(x5, y5)
            Dim spt7 As Point = New Point(x6, y6)
            Dim spt8 As Point = New Point(bx, by)
            Dim points() As Point = {spt1, spt2, spt3, spt4, spt5, spt6, spt7, spt8}
            g.DrawCurve(npen, points, 0.2)
        End If

    End Function

    ''' <summary>
    ''' Returns the anchor Senatailong computes from the 170 bow angle, with x in element 1, y in
    ''' element 2 and element 0 left at 0. It skips the short-chord stretch and the 20 px shift, and
    ''' draws nothing. For a = (0, 0), b = (700, 0), syurui 1 it gives about (350, 71).
    ''' </summary>
    Function Senlonghyouji(ax As Integer, ay As Integer, bx As Integer, by As Integer,
        syurui As Integer) As Integer()
        'xoとyoを戻す
        Dim cyunncyuu As Integer '中点
        Dim m As Integer
        Dim sita As Single
        Dim ssed As Single
        Dim ssee As Single
        Dim x3, x4 As Integer
        Dim y3, y4 As Integer
        Dim cyunncyuuX, cyunncyuuy As Integer
        Dim qu1, qu2, qu3, lcyunncyuu As Integer
        Dim hensuu(2) As Integer

        cyunncyuu = (ax + bx) / 2
        m = (ay + by) / 2
        '--------------------------------------
        sita = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI

        lcyunncyuu = Math.Sqrt(((ax - bx) ^ 2) + ((ay - by) ^ 2))
        qu1 = lcyunncyuu / 7
        qu2 = lcyunncyuu * 2 / 7
        qu3 = lcyunncyuu * 3 / 7

        ssed = Math.Abs(Math.Atan2(150, lcyunncyuu) * 180 / Math.PI)
        ssee = Math.Abs(Math.Atan2(170, lcyunncyuu) * 180 / Math.PI)

        If syurui = 1 Then
            x3 = ax + qu3 * Math.Cos((sita + ssee * 1) / 180 * Math.PI)
            y3 = ay + qu3 * Math.Sin((sita + ssee * 1) / 180 * Math.PI)

            x4 = bx + qu3 * Math.Cos((180 + sita - ssee * 1) / 180 * Math.PI)
            y4 = by + qu3 * Math.Sin((180 + sita - ssee * 1) / 180 * Math.PI)
        Else
            x3 = ax + qu3 * Math.Cos((sita - ssee * 1) / 180 * Math.PI)
            y3 = ay + qu3 * Math.Sin((sita - ssee * 1) / 180 * Math.PI)

            x4 = bx + qu3 * Math.Cos((180 + sita + ssee * 1) / 180 * Math.PI)
            y4 = by + qu3 * Math.Sin((180 + sita + ssee * 1) / 180 * Math.PI)
        End If
        cyunncyuuX = (x3 + x4) / 2
        cyunncyuuy = (y3 + y4) / 2
        hensuu(1) = cyunncyuuX
        hensuu(2) = cyunncyuuy

        Return hensuu
    End Function
    ''' <summary>
    ''' Same anchor computation as Senlonghyouji but with bow angle atan2(110, L), so the point lies
    ''' closer to the chord. For a = (0, 0), b = (700, 0) the angle is about 8.9° and the result
    ''' about (350, 47).
    ''' </summary>
    Function Senhyouji(ax As Integer, ay As Integer, bx As Integer, by As Integer,
        syurui As Integer) As Integer()
        'x=xo , y=yo
        Dim cyunncyuu As Integer '中点
        Dim m As Integer
        Dim sita As Single
        Dim ssed As Single
        Dim ssee As Single
        Dim x3, x4 As Integer
        Dim y3, y4 As Integer
        Dim cyunncyuuX, cyunncyuuy As Integer
        Dim qu1, qu2, qu3, lcyunncyuu As Integer
        Dim hensuu(2) As Integer

        cyunncyuu = (ax + bx) / 2
        m = (ay + by) / 2
        '--------------------------------------
        sita = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI

        lcyunncyuu = Math.Sqrt(((ax - bx) ^ 2) + ((ay - by) ^ 2))
        qu1 = lcyunncyuu / 7
        qu2 = lcyunncyuu * 2 / 7
        qu3 = lcyunncyuu * 3 / 7

        ssed = Math.Abs(Math.Atan2(80, lcyunncyuu) * 180 / Math.PI)
        ssee = Math.Abs(Math.Atan2(110, lcyunncyuu) * 180 / Math.PI)

        If syurui = 1 Then
            x3 = ax + qu3 * Math.Cos((sita + ssee * 1) / 180 * Math.PI)
            y3 = ay + qu3 * Math.Sin((sita + ssee * 1) / 180 * Math.PI)

            x4 = bx + qu3 * Math.Cos((180 + sita - ssee * 1) / 180 * Math.PI)
            y4 = by + qu3 * Math.Sin((180 + sita - ssee * 1) / 180 * Math.PI)
        Else
            x3 = ax + qu3 * Math.Cos((sita - ssee * 1) / 180 * Math.PI)
            y3 = ay + qu3 * Math.Sin((sita - ssee * 1) / 180 * Math.PI)

            x4 = bx + qu3 * Math.Cos((180 + sita + ssee * 1) / 180 * Math.PI)
            y4 = by + qu3 * Math.Sin((180 + sita + ssee * 1) / 180 * Math.PI)
        End If
        cyunncyuuX = (x3 + x4) / 2
        cyunncyuuy = (y3 + y4) / 2
        hensuu(1) = cyunncyuuX
        hensuu(2) = cyunncyuuy

        Return hensuu
    End Function

    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees with the standard rotation matrix and returns
    ''' the rounded point in elements 1 and 2. With y pointing down on screen a positive angle turns
    ''' clockwise: (10, 0) about (0, 0) by 90 gives (0, 10).
    ''' </summary>
    Function Tenkaiten(cx As Integer, cy As Integer, xx As Integer, yy As Integer, an As Single) As Integer()

        Dim x, y As Integer
        Dim hensuu(2) As Integer
        Dim thet As Single
        thet = an / 180 * Math.PI
        x = xx - cx
        y = yy - cy
        hensuu(1) = cx + (x * Math.Cos(thet)) - (y * Math.Sin(thet))
        hensuu(2) = cy + (x * Math.Sin(thet)) + (y * Math.Cos(thet))
        Return hensuu
    End Function

    ''' <summary>
    ''' Intersects the infinite line through (x1, y1) and (x2, y2) with the one through (x3, y3) and
    ''' (x4, y4), returning x and y in elements 1 and 2.
    ''' </summary>
    Function Kouten(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer,
    x3 As Integer, y3 As Integer, x4 As Integer, y4 As Integer) As Integer()
        'x=xo , y=yo
        Dim hensuu(2) As Integer
        Dim cas, cax, cay As Integer
        Dim sen13 As Boolean = False

        If sen13 = True Then
            cas = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
            cax = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
            cax = cax / cas

            If x1 <> x2 Then
                cay = ((y2 - y1) * (cax - x1)) / (x2 - x1) + y1
            Else
                cay = ((y4 - y3) * (cax - x3)) / (x4 - x3) + y3
            End If
        Else
            ' Each coordinate is a ratio of Integer products: for lines (0,0)-(10,10) and
            ' (0,10)-(10,0), x = 1000 / 200 = 5 and y = -1000 / -200 = 5. Parallel lines make the
            ' denominator 0, and turning the resulting infinity or NaN into Integer throws, so the
            ' lines must cross.
            cas = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
            ' The triple products stay in Integer, so coordinate spans near 1300 px exceed its
            ' range.
            cax = (y3 - y2) * (x2 - x1) * (x4 - x3) + x2 * (y2 - y1) * (x4 - x3) - x3 * (y4 - y3) * (x2 - x1)
            cax = cax / cas

            cas = (x2 - x1) * (y4 - y3) - (x4 - x3) * (y2 - y1)
            cay = (x3 - x2) * (y2 - y1) * (y4 - y3) + y2 * (x2 - x1) * (y4 - y3) - y3 * (x4 - x3) * (y2 - y1)
            cay = cay / cas
        End If

        hensuu(1) = cax
        hensuu(2) = cay
        Return hensuu
    End Function
    ''' <summary>
    ''' Draws two parallel 16 px ticks across the segment's midpoint, 6 px apart along it. The base
    ''' ticks are horizontal at y ± 3 and are turned by the segment angle plus 90. For (0, 0)-(100,
    ''' 0) the turn is 270, and the ticks become vertical at x = 47 and 53, spanning y = -8 to 8.
    ''' </summary>
    Sub SenEkigo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        'エキゴの印を書く
        Dim x(4), y(4), xo(4), yo(4), cyunncyuu(2), cyunncyuuX, cyunncyuuY As Integer
        'xo=x yo=y それを回転させる 回転したo=xとy  元の位置=xとy
        Dim sita As Single
        cyunncyuuX = (x1 + x2) / 2
        cyunncyuuY = (y1 + y2) / 2
        ' Angle from the second point to the first; reversing the endpoints adds 180°, which maps
        ' the tick pair onto itself, so either order draws the same mark.
        sita = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        x(1) = -8 + cyunncyuuX
        x(2) = 8 + cyunncyuuX
        x(3) = -8 + cyunncyuuX
        x(4) = 8 + cyunncyuuX
        y(1) = -3 + cyunncyuuY
        y(2) = -3 + cyunncyuuY
        y(3) = 3 + cyunncyuuY
        y(4) = 3 + cyunncyuuY
        For s = 1 To 4
            cyunncyuu = Tenkaiten(cyunncyuuX, cyunncyuuY, x(s), y(s), (sita + 90))
            xo(s) = cyunncyuu(1)
            yo(s) = cyunncyuu(2)
        Next
        g.DrawLine(pen2b, xo(1), yo(1), xo(2), yo(2))
        g.DrawLine(pen2b, xo(3), yo(3), xo(4), yo(4))
    End Sub

    ''' <summary>
    ''' Draws on g4 the same mark as KoEkigo: two 16 px dashes parallel to the ray from (cx, cy) at
    ''' the mean of an1 and an2, centred rr px out and 6 px apart across the ray.
    ''' </summary>
    Sub GKoEkigo(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        'cx,cy 図形の頂点の座標   rr 求めたい点と頂点の距離 an1=角度-0.5 an2= 角度+0.5
        'g4
        Dim x(4), y(4), xo(4), yo(4) As Integer
        Dim cyunncyuu(2) As Integer
        x(1) = cx + rr - 8
        x(2) = cx + rr + 8
        x(3) = cx + rr - 8
        x(4) = cx + rr + 8
        y(1) = cy - 3
        y(2) = cy - 3
        y(3) = cy + 3
        y(4) = cy + 3
        For s = 1 To 4
            cyunncyuu = Tenkaiten(cx, cy, x(s), y(s), (an1 + an2) / 2)
            xo(s) = cyunncyuu(1)
            yo(s) = cyunncyuu(2)
        Next
        g4.DrawLine(pen2b, xo(1), yo(1), xo(2), yo(2))
        g4.DrawLine(pen2b, xo(3), yo(3), xo(4), yo(4))
    End Sub
    ''' <summary>
    ''' Example: cx = cy = 100, rr = 50, an1 = 44.5, an2 = 45.5. The base dashes run from x = 142 to
    ''' 158 at y = 97 and 103, and a 45° turn puts their centre about 50 px down-right of the
    ''' vertex.
    ''' </summary>
    Sub KoEkigo(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        'cx,cy 図形の頂点の座標   rr 求めたい点と頂点の距離 an1=角度-0.5 an2= 角度+0.5
        Dim x(4), y(4), xo(4), yo(4) As Integer
        Dim cyunncyuu(2) As Integer
        x(1) = cx + rr - 8
        x(2) = cx + rr + 8
        x(3) = cx + rr - 8
        x(4) = cx + rr + 8
        y(1) = cy - 3
        y(2) = cy - 3
        y(3) = cy + 3
        y(4) = cy + 3
        For s = 1 To 4
            cyunncyuu = Tenkaiten(cx, cy, x(s), y(s), (an1 + an2) / 2)
            xo(s) = cyunncyuu(1)
            yo(s) = cyunncyuu(2)
        Next

        g.DrawLine(pen2b, xo(1), yo(1), xo(2), yo(2))
        g.DrawLine(pen2b, xo(3), yo(3), xo(4), yo(4))
    End Sub

    ''' <summary>
    ''' Single-dash form: one 16 px dash lying on the ray itself, centred rr px from the vertex and
    ''' turned by the mean of an1 and an2.
    ''' </summary>
    Sub KoEkigo1(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        'cx,cy 図形の頂点の座標   rr 求めたい点と頂点の距離 an1=角度-0.5 an2= 角度+0.5
        Dim x(2), y(2), xo(2), yo(2) As Integer
        Dim cyunncyuu(2) As Integer
        x(1) = cx + rr - 8
        x(2) = cx + rr + 8

        y(1) = cy
        y(2) = cy

        For s = 1 To 2
            cyunncyuu = Tenkaiten(cx, cy, x(s), y(s), (an1 + an2) / 2)
            xo(s) = cyunncyuu(1)
            yo(s) = cyunncyuu(2)
        Next

        g.DrawLine(pen2b, xo(1), yo(1), xo(2), yo(2))

    End Sub

End Class
