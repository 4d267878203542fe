' Draws a dashed curve that bows to one side between two points on the form's shared Graphics g,
' and writes a label near the bulge. Senatai finds the chord length and direction, builds control
' points on one side of the chord and a label anchor a little further out, then draws the label in
' a mode chosen by modori, and draws the curve last. g, npen, pen2b, fnt1 and fntcc are form
' members this code uses but never creates, so they must be ready before the call. With write
' False nothing is drawn and only the length comes back.
Partial Class Form71
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' syurui 1 bows the curve one way and any other value mirrors it. sh is the caller's label
    ''' text, sen adds a "cm" suffix, and bai scales pixels to displayed units.
    ''' </summary>
    Function Senatai(ax As Integer, ay As Integer, bx As Integer, by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean, ByVal modori As Integer, ByVal write As Boolean) As Integer
        Dim ch, ch1, ta As Single, sa, sa1 As String
        Dim ax1, ay1, bx1, by1, ax2, ay2, bx2, by2, ax3, ay3, bx3, by3, ax4, ay4, bx4, by4 As Integer
        ' Midpoint of the chord, later compared with the label anchor.
        Dim dx As Integer = (CInt((ax + bx) / 2))
        Dim dy As Integer = (CInt((ay + by) / 2))

        ' Every call resets the dash pattern of the shared pen, so later drawing with npen is
        ' dashed too.
        npen.DashPattern = {4, 4, 4, 4}

        ' Direction A→B in degrees. Screen y grows downward, so a positive angle turns clockwise
        ' on screen.
        ch = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        ' Chord length in pixels, rounded. For example A(0,0) to B(280,0) gives 280.
        Dim r As Integer = CInt(Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2))
        ' Control points sit at 1/7, 2/7 and 3/7 of the length from each end, so the middle
        ' seventh is spanned by the spline alone.
        Dim r1 As Integer = CInt(r / 7)
        Dim r2 As Integer = CInt((r * 2) / 7)
        Dim r3 As Integer = CInt((r * 3) / 7)
        ' Angular offsets shrink as the chord grows, which keeps the bulge height bounded. For
        ' r=280, ch1≈15.9° and ta≈21.4°; for r=80, ch1=45°. ta is larger, so the label sits
        ' outside the curve.
        ch1 = Math.Abs(Math.Atan2(80, r) * 180 / Math.PI)
        ta = Math.Abs(Math.Atan2(110, r) * 180 / Math.PI)
        ' A-side points turn by +offset and B-side points, measured from the reversed direction
        ' 180+ch, turn by −offset, so both fall on the same side. Trace for r=280, ch=0: r3=120
        ' gives (ax3,ay3)≈(115,33) and (bx3,by3)≈(165,33), both below the chord on screen.
        ' Multipliers 1.5, 1.2 and 1 flatten the arc toward the middle.
        If syurui = 1 Then
            ax1 = CInt(ax + r1 * Math.Cos((ch + ch1 * 1.5) / 180 * Math.PI))
            ay1 = CInt(ay + r1 * Math.Sin((ch + ch1 * 1.5) / 180 * Math.PI))
            ax2 = CInt(ax + r2 * Math.Cos((ch + ch1 * 1.2) / 180 * Math.PI))
            ay2 = CInt(ay + r2 * Math.Sin((ch + ch1 * 1.2) / 180 * Math.PI))
            ax3 = CInt(ax + r3 * Math.Cos((ch + ch1 * 1) / 180 * Math.PI))
            ay3 = CInt(ay + r3 * Math.Sin((ch + ch1 * 1) / 180 * Math.PI))
            bx3 = CInt(bx + r3 * Math.Cos((180 + ch - ch1 * 1) / 180 * Math.PI))
            by3 = CInt(by + r3 * Math.Sin((180 + ch - ch1 * 1) / 180 * Math.PI))
            bx2 = CInt(bx + r2 * Math.Cos((180 + ch - ch1 * 1.2) / 180 * Math.PI))
            by2 = CInt(by + r2 * Math.Sin((180 + ch - ch1 * 1.2) / 180 * Math.PI))
            bx1 = CInt(bx + r1 * Math.Cos((180 + ch - ch1 * 1.5) / 180 * Math.PI))
            by1 = CInt(by + r1 * Math.Sin((180 + ch - ch1 * 1.5) / 180 * Math.PI))
            ax4 = CInt(ax + r3 * Math.Cos((ch + ta * 1) / 180 * Math.PI))
            ay4 = CInt(ay + r3 * Math.Sin((ch + ta * 1) / 180 * Math.PI))
            bx4 = CInt(bx + r3 * Math.Cos((180 + ch - ta * 1) / 180 * Math.PI))
            by4 = CInt(by + r3 * Math.Sin((180 + ch - ta * 1) / 180 * Math.PI))
        Else
            ' Mirror image: for ch=0 the points lie above the chord.
            ax1 = CInt(ax + r1 * Math.Cos((ch - ch1 * 1.5) / 180 * Math.PI))
            ay1 = CInt(ay + r1 * Math.Sin((ch - ch1 * 1.5) / 180 * Math.PI))
            ax2 = CInt(ax + r2 * Math.Cos((ch - ch1 * 1.2) / 180 * Math.PI))
            ay2 = CInt(ay + r2 * Math.Sin((ch - ch1 * 1.2) / 180 * Math.PI))
            ax3 = CInt(ax + r3 * Math.Cos((ch - ch1 * 1) / 180 * Math.PI))
            ay3 = CInt(ay + r3 * Math.Sin((ch - ch1 * 1) / 180 * Math.PI))
            bx3 = CInt(bx + r3 * Math.Cos((180 + ch + ch1 * 1) / 180 * Math.PI))
            by3 = CInt(by + r3 * Math.Sin((180 + ch + ch1 * 1) / 180 * Math.PI))
            bx2 = CInt(bx + r2 * Math.Cos((180 + ch + ch1 * 1.2) / 180 * Math.PI))
            by2 = CInt(by + r2 * Math.Sin((180 + ch + ch1 * 1.2) / 180 * Math.PI))
            bx1 = CInt(bx + r1 * Math.Cos((180 + ch + ch1 * 1.5) / 180 * Math.PI))
            by1 = CInt(by + r1 * Math.Sin((180 + ch + ch1 * 1.5) / 180 * Math.PI))
            ax4 = CInt(ax + r3 * Math.Cos((ch - ta * 1) / 180 * Math.PI))
            ay4 = CInt(ay + r3 * Math.Sin((ch - ta * 1) / 180 * Math.PI))
            bx4 = CInt(bx + r3 * Math.Cos((180 + ch + ta * 1) / 180 * Math.PI))
            by4 = CInt(by + r3 * Math.Sin((180 + ch + ta * 1) / 180 * Math.PI))
        End If
        ' Label anchor is the midpoint of the two ta points. For r=280 it is (140,44).
        Dim dx2 As Integer = (CInt((ax4 + bx4) / 2))
        Dim dy2 As Integer = (CInt((ay4 + by4) / 2))

        'その他マーク表示――――――――――――――――――――開始
        If ((dx2 - dx) ^ 2 + (dy2 - dy) ^ 2) < 1000 Then
            dx2 = CInt(((dx2 - dx) * 1.8) + dx)
        End If

        ' The two sides are nudged 10 px in opposite x directions.
        If syurui = 1 Then
            dx2 = dx2 - 10
        Else
            dx2 = dx2 + 10
        End If

        ' Unit suffix. It stays empty unless sen is True.
        sa = ""

        ' Modes 0 and 2 show sh; modes 1 and 3 show the scaled length. Modes 0 and 1 return
        ' CInt(r/bai); modes 2 and 3 return the rounded pixel length. Any other modori draws no
        ' label and returns 0, since Senatai is never assigned.
        Select Case modori
            Case 0
                '値表示
                sa1 = sh
                If sen = True Then
                    sa = "cm"
                End If
                Dim n As String = sa1 + sa
                ' Half the estimated label width at 15 px per character, used to centre it. For
                ' example "12cm" gives 30.
                Dim x2 As Integer = CInt(n.Length / 2 * 15)
                If write = True Then
                    ' Text sorting from "a" up to "{" is drawn in fntcc, 6 px higher, and pushed a
                    ' further 20 px sideways.
                    If "a" <= sh And sh < "{" Then
                        If syurui = 1 Then
                            dx2 = dx2 + 20
                        Else
                            dx2 = dx2 - 20
                        End If
                        g.DrawString(sa1, fntcc, Brushes.Black, dx2 - x2, dy2 - 18)
                        ' The unit follows the letters at 15 px per character plus 2, on fnt1's
                        ' baseline.
                        g.DrawString(sa, fnt1, Brushes.Black, dx2 - x2 + sa1.Length * 15 + 2, dy2 - 12)
                    Else
                        '根号がある時
                        sa1 = sh
                        ' Each character advances 14 px. A √ advances 19 and marks where the
                        ' radicand starts. Trace "2√3" from x: the √ is at x+14, the 3 at x+33,
                        ' and the bar runs from x+33 to x+54.
                        Dim maex As Integer = dx2 - x2
                        Dim ruts As Integer = 0
                        Dim rute As Integer = 0
                        ' Each pass consumes one character via Substring(1), so the pass count is
                        ' fixed by the starting length.
                        For i = 1 To sa1.Length
                            If Strings.Left(sa1, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, maex, dy2 - 12)
                                maex = maex + 14 + 5
                                ruts = maex 'ルートの開始
                            Else
                                g.DrawString(Strings.Left(sa1, 1), fnt1, Brushes.Black, maex, dy2 - 12)
                                maex = maex + 14
                            End If
                            sa1 = sa1.Substring(1)
                        Next
                        rute = maex + 7 'ルートの終了
                        ' ruts stays 0 when there is no √, so no bar is drawn. With several √,
                        ' only the last one gets the bar.
                        If ruts <> 0 Then
                            g.DrawLine(pen2b, ruts, dy2 - 12 + 2, rute, dy2 - 12 + 1)
                        End If
                        g.DrawString(sa, fnt1, Brushes.Black, maex + 5, dy2 - 12)
                    End If
                End If
                ' bai must be nonzero: r/bai is Double, and CInt throws OverflowException on
                ' infinity or NaN. CInt rounds halves to even.
                Senatai = CInt(r / bai)
            Case 1
                '値表示 16
                sa1 = (Math.Round(r / bai)).ToString
                If sen = True Then
                    sa = "cm"
                End If
                Dim n As String = sa1 + sa
                Dim x2 As Integer = CInt(n.Length / 2 * 15)
                If write = True Then
                    ' In this mode the 20-px push applies to every label.
                    If syurui = 1 Then
                        dx2 = dx2 + 20
                    Else
                        dx2 = dx2 - 20
                    End If
                    ' Digit strings sort below "a", so numeric labels normally take the fnt1
                    ' branch.
                    If "a" <= sa1 And sa1 < "{" Then
                        '特殊フォント
                        g.DrawString(sa1, fntcc, Brushes.Black, dx2 - x2, dy2 - 18)
                        g.DrawString(sa, fnt1, Brushes.Black, dx2 - x2 + sa1.Length * 15 + 2, dy2 - 12)
                    Else
                        g.DrawString(sa1, fnt1, Brushes.Black, dx2 - x2, dy2 - 12)
                        g.DrawString(sa, fnt1, Brushes.Black, dx2 - x2 + sa1.Length * 15, dy2 - 12)
                    End If
                End If
                Senatai = CInt(r / bai)
            Case 2
                '値表示 16
                sa1 = sh
                If sen = True Then
                    sa = "cm"
                End If
                Dim n As String = sa1 + sa
                Dim x2 As Integer = CInt(n.Length / 2 * 15)
                If write = True Then
                    ' A leading "#" marks a fraction written as "#numerator/denominator#".
                    If Strings.Left(sh, 1) = "#" Then
                        '2022.8.26 #対応
                        sa1 = sh
                        Dim maex As Integer = dx2 - x2
                        ' maey = dy2−9, which puts the numerator near dy2−22, the denominator at
                        ' dy2+2 and the bar at dy2+4.
                        Dim maey As Integer = dy2 - 20 + 11
                        Dim maeo As Integer = 0
                        Dim zasel As Integer
                        Dim maeo2 As Integer

                        Dim maew As Integer
                        Dim puas As Integer  '分子の文字数
                        ' Parsing trace for "#3/12#": "3/12# " gives bunsi "3", and the padded
                        ' remainder "12# …" gives bunbo "12". Both "/" and the closing "#" are
                        ' required; otherwise IndexOf gives −1 and Strings.Left throws
                        ' ArgumentException.
                        sa1 = sa1.Remove(0, 1) + " "
                        maew = sa1.IndexOf("/")
                        Dim bunsi As String = Strings.Left(sa1, maew)
                        sa1 = sa1.Remove(0, maew + 1) + "   　  "
                        maew = sa1.IndexOf("#")
                        Dim bunbo As String = Strings.Left(sa1, maew)
                        sa1 = sa1.Remove(0, maew) + "    　 "

                        '1桁同士
                        If bunsi = "0" Then
                            g.DrawString("0", fnt1, Brushes.Black, maex + maeo, maey)
                            maeo = maeo + 15 '次の表示位置
                            puas = puas + 1
                        Else
                            If bunbo = "1" Then
                                g.DrawString(bunsi, fnt1, Brushes.Black, maex + maeo, maey)
                                maeo = maeo + bunsi.Length * 15 '次の表示位置
                                puas = puas + bunsi.ToString.Length
                            Else
                                ' A shorter numerator is centred 7 px per extra denominator digit.
                                ' For "#3/12#": sabun=7, zasel=31, and the bar runs from maex+5 to
                                ' maex+38.
                                If bunsi.ToString.Length < bunbo.ToString.Length Then
                                    Dim sabun As Integer = (bunbo.ToString.Length - bunsi.ToString.Length) * 7
                                    g.DrawString(bunsi.ToString, fnt1, Brushes.Black, maex + maeo + 5 + sabun, maey - 13)
                                    g.DrawString(bunbo.ToString, fnt1, Brushes.Black, maex + maeo + 5, 23 + maey - 12)

                                    zasel = bunbo.ToString.Length * 13 + 5
                                    g.DrawLine(pen2b, maex + maeo + 5, 25 + maey - 12, maex + maeo + zasel + 7, 25 + maey - 12)
                                    puas = puas + bunbo.ToString.Length + 1
                                Else
                                    ' A numerator at least as long as the denominator is drawn
                                    ' character by character so a √ can appear in it. The
                                    ' denominator is then centred beneath.
                                    Dim sabun As Integer = (bunsi.ToString.Length - bunbo.ToString.Length) * 7
                                    Dim n1 As Integer = maex + maeo + 5
                                    maeo2 = 0
                                    Dim maloot As Integer = 0
                                    Dim maloou As Integer = 0
                                    Dim loots As Integer = 0 '線の長さ
                                    ' Characters advance 14 px, and a √ advances 17. The radicand
                                    ' bar starts 3 px past the next character's x. Any √ sets
                                    ' maeo2=6 to lengthen the fraction bar and loots=2 to shift
                                    ' the denominator.
                                    For i = 0 To bunsi.Length - 1
                                        If bunsi.Substring(i, 1) = "√" Then
                                            g.DrawString("√", fnt1, Brushes.Black, n1, maey - 12)
                                            maloot = n1 + 15 + 5 'ルートの開始
                                            n1 = n1 + 15 + 2 'ルートの文字用
                                            maeo2 = 6     '+で5必要　 loots...
                                            loots = 2
                                        Else
                                            g.DrawString(bunsi.Substring(i, 1), fnt1, Brushes.Black, n1, maey - 13)
                                            n1 = n1 + 14
                                        End If
                                    Next
                                    ' The radicand bar runs at maey−10 and ends 5 px past the last
                                    ' numerator character.
                                    If maeo2 = 6 Then
                                        maloou = n1 + 5 'ルートの終了
                                        g.DrawLine(pen2b, maloot, maey - 10, maloou, maey - 10)
                                    End If

                                    g.DrawString(bunbo.ToString, fnt1, Brushes.Black, maex + maeo + 5 + sabun + loots, 23 + maey - 12)

                                    ' The bar length comes from the numerator at 13 px per
                                    ' character plus 5. For "√3" over "2": the bar runs from
                                    ' maex+5 to maex+44.
                                    zasel = bunsi.ToString.Length * 13 + 5
                                    g.DrawLine(pen2b, maex + maeo + 5, 25 + maey - 12, maex + maeo + zasel + 7 + maeo2, 25 + maey - 12)
                                End If
                            End If
                        End If
                        ' The unit goes 5 px after the bar end. In the "0" and denominator-1 cases
                        ' zasel and maeo2 are 0, so the unit follows maeo.
                        If sen = True Then
                            g.DrawString(sa, fnt1, Brushes.Black, maex + maeo + zasel + 7 + maeo2 + 5, dy2 - 12)
                        End If
                    ElseIf "a" <= sh And sh < "{" Then
                        '特殊フォント
                        If syurui = 1 Then
                            ' The net outward push here is 10 px, compared with 20 in mode 0.
                            dx2 = dx2 + 20 - 10
                        Else
                            dx2 = dx2 - 20 + 10
                        End If
                        g.DrawString(sa1, fntcc, Brushes.Black, dx2 - x2, dy2 - 18)
                        g.DrawString(sa, fnt1, Brushes.Black, dx2 - x2 + sa1.Length * 15 + 2, dy2 - 12)
                    Else
                        '根号がある時
                        sa1 = sh
                        Dim maex As Integer = dx2 - x2
                        Dim ruts As Integer = 0
                        Dim rute As Integer = 0
                        For i = 1 To sa1.Length
                            If Strings.Left(sa1, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, maex, dy2 - 12)
                                maex = maex + 14 + 5
                                ruts = maex 'ルートの開始
                            Else
                                g.DrawString(Strings.Left(sa1, 1), fnt1, Brushes.Black, maex, dy2 - 12)
                                maex = maex + 14
                            End If
                            sa1 = sa1.Substring(1)
                        Next
                        rute = maex + 7 'ルートの終了
                        If ruts <> 0 Then
                            g.DrawLine(pen2b, ruts, dy2 - 12 + 2, rute, dy2 - 12 + 1)
                        End If
                        ' Unlike mode 0, the unit is drawn only when sen is True.
                        If sen = True Then
                            g.DrawString(sa, fnt1, Brushes.Black, maex + 5, dy2 - 12)
                        End If
                    End If
                End If
                ' Returns the pixel length, not divided by bai.
                Senatai = Convert.ToInt32(Math.Round(r))
            Case 3
                '値表示
                sa1 = (Math.Round(r / bai)).ToString
                If sen = True Then
                    sa = "cm"
                End If
                Dim n As String = sa1 + sa
                Dim x2 As Integer = CInt(n.Length / 2 * 15)
                If write = True Then
                    If "a" <= sa1 And sa1 < "{" Then
                        '特殊フォント
                        g.DrawString(sa1, fntcc, Brushes.Black, dx2 - x2, dy2 - 18)
                        g.DrawString(sa, fnt1, Brushes.Black, dx2 - x2 + sa1.Length * 15 + 2, dy2 - 12)
                    Else
                        g.DrawString(sa1, fnt1, Brushes.Black, dx2 - x2, dy2 - 12)
                        g.DrawString(sa, fnt1, Brushes.Black, dx2 - x2 + sa1.Length * 15, dy2 - 12)
                    End If
                End If
                Senatai = Convert.ToInt32(Math.Round(r))
                'その他マーク表示――――――――――――――――――――終了
        End Select

        ' The curve is drawn after the label, so it paints over the label where they overlap.
        If write = True Then
            Dim p7 As New Point(ax, ay)
            Dim p0 As New Point(ax1, ay1)
            Dim p1 As New Point(ax2, ay2)
            Dim p2 As New Point(ax3, ay3)
            Dim p3 As New Point(bx3, by3)
            Dim p4 As New Point(bx2, by2)
            Dim p5 As New Point(bx1, by1)
            Dim p6 As New Point(bx, by)
            ' The eight points run A, the three A-side points, the three B-side points, then B.
            ' Tension 0.2 keeps the cardinal spline close to straight segments through them.
            Dim p8() As Point = {p7, p0, p1, p2, p3, p4, p5, p6}


            'グラフデータ線
            g.DrawCurve(npen, p8, 0.2F)
        End If

        ' Returns the value assigned in the Select, or 0 for an unmatched modori.
        Return Senatai '戻り値の必要な所用
    End Function

End Class
