' Draws annotations for geometry figures: a dashed curve bowed to one side of a segment with a
' length label near its bulge, label anchors computed without drawing, rotation of a point about a
' centre, the intersection of two lines, and tick marks across a segment or an arc. The tick
' routines build unrotated marks around a centre and turn each point with Tenkaiten. Senlonghyouji
' repeats the anchor Senatailong computes before its nudges, so a caller can learn where a label
' sits without drawing it. Functions that return points size their arrays to 3 and fill only
' indices 1 and 2, leaving index 0 at zero. Pens, fonts and drawing targets are members declared
' elsewhere in the class.
Partial Public Class Form11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the segment length: paa / bai for modori 0 and 1, the unscaled pixel length for 2
    ''' and 3, and 0 for any other modori, which also skips the label. Assigning a "/" result to
    ''' Integer rounds half to even, so 3.5 becomes 4 and 2.5 becomes 2. With bai = 0 the Double
    ''' division yields Infinity or NaN, and converting that to Integer throws OverflowException.
    ''' </summary>
    Function Senatailong(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer,
                         ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean,
                         ByVal modori As Integer, ByVal write As Boolean) As Integer

        'ax,ay,bx,byの2点を結ぶ線において
        'syurui=0の時,線の左斜め下がり,等分した点 
        'syurui=1の時,線の左斜め上がり,等分した点 　

        'writeはtrueの時,作図
        'writeはfalseの時,作図しない


        Dim h As String, ha As String, hb As String
        Dim tanni As String
        Dim kaku As Single, kaku1 As Single, kaku2 As Single
        Dim f As Single
        Dim tenax As Integer, tenav As Integer, itio As Integer
        Dim tenbx As Integer, tenbw As Integer, modosi As Integer

        Dim htm As Integer, lngymd As Integer
        Dim w As Integer, lngb As Integer, lngi As Integer, x1 As Integer, x2 As Integer
        Dim fx As Integer, fy As Integer
        Dim bunlng As Integer, ruto As Integer
        Dim tenc1x As Integer, tenc1y As Integer, tenc2x As Integer, tenc2y As Integer
        Dim tend1x As Integer, tend1y As Integer, tend2x As Integer, tend2y As Integer
        Dim tene1x As Integer, tene1y As Integer, tene2x As Integer, tene2y As Integer
        Dim tenx As Integer, teny As Integer, tenxx As Integer, tenyy As Integer
        Dim kaku0 As Single
        Dim atanel1 As Integer
        Dim atanel2, bx1, bx2, by1, by2, bx3, by3, bx4, by4, lng As Integer
        Dim pa As Single
        Dim paa, paln, pale1, pale2, pale3, pale4 As Integer

        Dim xx, yy As Integer


        ' Chord midpoint, used only to test whether the label sits too close to the chord; halves
        ' round to even here too, e.g. (1+2)/2 gives 2 and (2+3)/2 also gives 2.
        tenax = (ax + bx) / 2
        tenav = (ay + by) / 2
        ' Sets 4-on/4-off dashes on npen before the curve is drawn; npen is not a local, so the
        ' pattern stays on it after this call.
        npen.DashPattern = New Single() {4.0F, 4.0F, 4.0F, 4.0F}

        pa = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI

        ' Chord length, rounded to Integer, and the distances along it for the curve's inner
        ' points at one, two and three sevenths; paa = 350 gives 50, 100 and 150.
        paa = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        paln = paa / 7
        pale2 = paa * 2 / 7
        pale1 = paa * 3 / 7

        ' The offset angles use a fixed opposite side of 150 or 170, so they shrink as the chord
        ' grows and long lines bow less steeply; for paa = 350, kaku1 ≈ 23.2° and kaku2 ≈ 25.9°.
        ' Abs keeps them positive and the branch below supplies the sign.
        kaku1 = Math.Abs(Math.Atan2(150, paa) * 180 / Math.PI)
        kaku2 = Math.Abs(Math.Atan2(170, paa) * 180 / Math.PI)

        ' For syurui = 1 the points from a turn by +angle and the points from b, facing back along
        ' the chord (hence the 180), by -angle, so both halves bow to the same side; any other
        ' syurui mirrors the bulge. The multipliers 1.5, 1.2 and 1 make points nearer the ends
        ' leave the chord more steeply, which rounds the arc. Example a = (0,0), b = (350,0),
        ' syurui = 1: tene1 ≈ (138,59) and tene2 ≈ (212,59).
        If syurui = 1 Then

            tenc1x = ax + paln * Math.Cos((pa + kaku1 * 1.5) / 180 * Math.PI)
            tenc1y = ay + paln * Math.Sin((pa + kaku1 * 1.5) / 180 * Math.PI)
            tend1x = ax + pale2 * Math.Cos((pa + kaku1 * 1.2) / 180 * Math.PI)
            tend1y = ay + pale2 * Math.Sin((pa + kaku1 * 1.2) / 180 * Math.PI)
            tene1x = ax + pale1 * Math.Cos((pa + kaku1 * 1) / 180 * Math.PI)
            tene1y = ay + pale1 * Math.Sin((pa + kaku1 * 1) / 180 * Math.PI)

            tene2x = bx + pale1 * Math.Cos((180 + pa - kaku1 * 1) / 180 * Math.PI)
            tene2y = by + pale1 * Math.Sin((180 + pa - kaku1 * 1) / 180 * Math.PI)
            tend2x = bx + pale2 * Math.Cos((180 + pa - kaku1 * 1.2) / 180 * Math.PI)
            tend2y = by + pale2 * Math.Sin((180 + pa - kaku1 * 1.2) / 180 * Math.PI)
            tenc2x = bx + paln * Math.Cos((180 + pa - kaku1 * 1.5) / 180 * Math.PI)
            tenc2y = by + paln * Math.Sin((180 + pa - kaku1 * 1.5) / 180 * Math.PI)

            ' These use the larger kaku2, so they sit a little farther from the chord than the
            ' curve's middle points; their midpoint becomes the label anchor. In the example tenx
            ' ≈ (135,66) and tenxx ≈ (215,66).
            tenx = ax + pale1 * Math.Cos((pa + kaku2 * 1) / 180 * Math.PI)
            teny = ay + pale1 * Math.Sin((pa + kaku2 * 1) / 180 * Math.PI)
            tenxx = bx + pale1 * Math.Cos((180 + pa - kaku2 * 1) / 180 * Math.PI)
            tenyy = by + pale1 * Math.Sin((180 + pa - kaku2 * 1) / 180 * Math.PI)
        Else

            tenc1x = ax + paln * Math.Cos((pa - kaku1 * 1.5) / 180 * Math.PI)
            tenc1y = ay + paln * Math.Sin((pa - kaku1 * 1.5) / 180 * Math.PI)
            tend1x = ax + pale2 * Math.Cos((pa - kaku1 * 1.2) / 180 * Math.PI)
            tend1y = ay + pale2 * Math.Sin((pa - kaku1 * 1.2) / 180 * Math.PI)
            tene1x = ax + pale1 * Math.Cos((pa - kaku1 * 1) / 180 * Math.PI)
            tene1y = ay + pale1 * Math.Sin((pa - kaku1 * 1) / 180 * Math.PI)

            tene2x = bx + pale1 * Math.Cos((180 + pa + kaku1 * 1) / 180 * Math.PI)
            tene2y = by + pale1 * Math.Sin((180 + pa + kaku1 * 1) / 180 * Math.PI)
            tend2x = bx + pale2 * Math.Cos((180 + pa + kaku1 * 1.2) / 180 * Math.PI)
            tend2y = by + pale2 * Math.Sin((180 + pa + kaku1 * 1.2) / 180 * Math.PI)
            tenc2x = bx + paln * Math.Cos((180 + pa + kaku1 * 1.5) / 180 * Math.PI)
            tenc2y = by + paln * Math.Sin((180 + pa + kaku1 * 1.5) / 180 * Math.PI)
            tenx = ax + pale1 * Math.Cos((pa - kaku2 * 1) / 180 * Math.PI)
            teny = ay + pale1 * Math.Sin((pa - kaku2 * 1) / 180 * Math.PI)
            tenxx = bx + pale1 * Math.Cos((180 + pa + kaku2 * 1) / 180 * Math.PI)
            tenyy = by + pale1 * Math.Sin((180 + pa + kaku2 * 1) / 180 * Math.PI)
        End If

        ' Label anchor: x1 is its x and x2, despite the name, its y. In the example (135+215)/2 =
        ' 175 and (66+66)/2 = 66.
        x1 = (tenx + tenxx) / 2
        x2 = (teny + tenyy) / 2
        ' When the anchor lies within about 31.6 px of the chord midpoint (squared distance under
        ' 1000), as on short chords, only its horizontal offset from the midpoint is stretched by
        ' 1.8 to move the label clear. In the example the squared distance is 66² = 4356, so
        ' nothing changes.
        If (x1 - tenax) ^ 2 + (x2 - tenav) ^ 2 < 1000 Then
            x1 = (x1 - tenax) * 1.8 + tenax
        End If
        ' Moves the anchor 20 px left for syurui = 1 and right otherwise, giving 155 in the
        ' example; the letter-label path and modori 1 below add those 20 px back.
        If syurui = 1 Then
            x1 = x1 - 20

        Else
            x1 = x1 + 20
        End If

        ' tanni stays empty unless sen is True, so the unit strings drawn below are empty and the
        ' width estimate leaves them out.
        tanni = ""

        ' modori selects the label's source and format: 0 and 2 print the caller's text sh, 1 and
        ' 3 print the chord length divided by bai and rounded, and 2 also accepts a
        ' "#numerator/denominator#" fraction form.
        Select Case modori
            Case 0
                ha = sh
                If sen = True Then
                    tanni = "cm"
                End If
                hb = ha & tanni
                ' Half the estimated label width at 15 px per character, used to centre the label
                ' on x1: "12cm" gives 4 / 2 × 15 = 30, while a length of 3 gives 22.5, which
                ' rounds to 22.
                htm = (hb.Length / 2) * 15
                If write = True Then
                    ' Picks labels that sort from "a" up to but not including "{", which under
                    ' binary comparison means a leading lowercase ASCII letter; these are drawn in
                    ' fntcc 6 px higher, with the unit placed ha.Length × 15 + 2 px after their
                    ' start.
                    If sh >= "a" And ha < "{" Then
                        If syurui = 1 Then
                            x1 = x1 + 20
                        Else
                            x1 = x1 - 20
                        End If
                        g.DrawString(ha, fntcc, Brushes.Black, x1 - htm, x2 - 18)
                        g.DrawString(tanni, fnt1, Brushes.Black, x1 - htm + ha.Length * 15 + 2, x2 - 12)
                    Else
                        ' Other labels are drawn one character at a time in 14 px steps; a "√"
                        ' advances 19 px and records in lngb where the radicand begins, so the bar
                        ' covers everything after the last "√". For "2√3" starting at t, the "3"
                        ' lands at t + 33 and the bar runs from t + 33 to t + 54.
                        ha = sh

                        tenbx = x1 - htm
                        lngb = 0
                        lngi = 0
                        w = ha.Length
                        For i = 1 To w
                            If Microsoft.VisualBasic.Left(ha, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, tenbx, x2 - 12)
                                tenbx = tenbx + 14 + 5
                                lngb = tenbx
                            Else
                                g.DrawString(Microsoft.VisualBasic.Left(ha, 1), fnt1, Brushes.Black, tenbx, x2 - 12)
                                tenbx = tenbx + 14
                            End If
                            ha = ha.Substring(1)
                        Next
                        lngi = tenbx + 7
                        ' The bar is skipped while lngb is still 0, meaning no "√" was drawn.
                        If lngb <> 0 Then
                            g.DrawLine(pen2b, lngb, x2 - 12 + 2, lngi, x2 - 12 + 1)
                        End If
                        ' The unit is drawn here whatever sen is; it is simply empty when sen is
                        ' False.
                        g.DrawString(tanni, fnt1, Brushes.Black, tenbx + 5, x2 - 12)

                    End If

                End If

                ' The scaled length handed back to the caller; in this case it need not match the
                ' label text.
                lng = paa / bai
            Case 1
                ' Label is the scaled length rounded half to even: 350 / 10 gives "35" and 125 /
                ' 50 = 2.5 gives "2".
                ha = Math.Round(paa / bai).ToString

                If sen = True Then
                    tanni = "cm"
                End If
                hb = ha & tanni
                htm = (hb.Length / 2) * 15
                If write = True Then
                    ' Takes back the 20 px move unconditionally, so modori 1 labels centre on the
                    ' unmoved anchor (175 rather than 155 in the example).
                    If syurui = 1 Then
                        x1 = x1 + 20
                    Else
                        x1 = x1 - 20
                    End If
                    If ha >= "a" And ha < "{" Then
                        g.DrawString(ha, fntcc, Brushes.Black, x1 - htm, x2 - 18)
                        g.DrawString(tanni, fnt1, Brushes.Black, x1 - htm + ha.Length * 15 + 2, x2 - 12)
                    Else
                        ' Numeric labels use fnt1 at y = x2 - 12, with the unit placed 15 px per
                        ' digit after the label's start.
                        g.DrawString(ha, fnt1, Brushes.Black, x1 - htm, x2 - 12)
                        g.DrawString(tanni, fnt1, Brushes.Black, x1 - htm + ha.Length * 15, x2 - 12)
                    End If
                End If
                lng = paa / bai
            Case 2
                ha = sh
                If sen = True Then
                    tanni = "cm"
                End If
                hb = ha & tanni
                htm = (hb.Length / 2) * 15
                If write = True Then
                    ' Fraction form. Parsing "#3/4#": the leading "#" is dropped and a space
                    ' appended, giving "3/4# "; the text before "/" is zs1 = "3", and the text
                    ' between "/" and the next "#" is zs2 = "4". If the "/" or the closing "#" is
                    ' absent, IndexOf returns -1 and Left throws ArgumentException.
                    If Microsoft.VisualBasic.Left(ha, 1) = "#" Then
                        ha = sh

                        ' tenbx is the label's left edge, centred from hb's length; tenbw = x2 - 9
                        ' is the reference height, with the numerator drawn 13 px above it, the
                        ' denominator 11 px below and the fraction bar 13 px below.
                        tenbx = x1 - htm
                        tenbw = x2 - 20 + 11

                        ha = ha.Remove(0, 1) & " "
                        htm = ha.IndexOf("/")
                        Dim zs1 As String = Microsoft.VisualBasic.Left(ha, htm)
                        ha = ha.Remove(0, htm + 1) & "   " & ChrW(&H3000) & "  "
                        htm = ha.IndexOf("#")
                        Dim zs2 As String = Microsoft.VisualBasic.Left(ha, htm)
                        ha = ha.Remove(0, htm) & "    " & ChrW(&H3000) & " "
                        ' A numerator of "0" prints just "0", and a denominator of "1" prints the
                        ' numerator as a whole number; lngymd starts at 0 and collects the drawn
                        ' width. Neither case sets bunlng or ruto, so the unit starts 12 px after
                        ' the drawn number, e.g. at tenbx + 27 for "0".
                        If zs1 = "0" Then
                            g.DrawString("0", fnt1, Brushes.Black, tenbx + lngymd, tenbw)
                            lngymd = lngymd + 15
                            htm = htm + 1
                        Else
                            If zs2 = "1" Then
                                g.DrawString(zs1, fnt1, Brushes.Black, tenbx + lngymd, tenbw)
                                lngymd = lngymd + zs1.Length * 15
                                htm = htm + zs1.ToString.Length
                            Else
                                ' Stacked fraction with the longer denominator: the numerator
                                ' moves right 7 px, half a character, per extra digit to centre
                                ' it, so "3/12" moves the "3" by 7 px. For a two-digit denominator
                                ' bunlng = 31 and the bar runs from tenbx + 5 to tenbx + 38.
                                If zs1.ToString.Length < zs2.ToString.Length Then
                                    w = (zs2.ToString.Length - zs1.ToString.Length) * 7
                                    g.DrawString(zs1.ToString, fnt1, Brushes.Black, tenbx + lngymd + 5 + w, tenbw - 13)
                                    g.DrawString(zs2.ToString, fnt1, Brushes.Black, tenbx + lngymd + 5, 23 + tenbw - 12)
                                    bunlng = (zs2.ToString.Length * 13) + 5
                                    g.DrawLine(pen2b, tenbx + lngymd + 5, 25 + tenbw - 12, tenbx + lngymd + bunlng + 7, 25 + tenbw - 12)
                                    htm = htm + zs2.ToString.Length + 1
                                Else
                                    ' Numerator at least as long as the denominator: it is drawn
                                    ' character by character at 14 px, a "√" taking 17 px, placing
                                    ' lngb 20 px after it, and setting ruto = 6 and fy = 2 to
                                    ' lengthen the bar and move the denominator right. w centres
                                    ' the denominator under the numerator at 7 px per extra
                                    ' character.
                                    w = (zs1.ToString.Length - zs2.ToString.Length) * 7
                                    lngi = tenbx + lngymd + 5
                                    ruto = 0
                                    lngb = 0
                                    fx = 0
                                    fy = 0
                                    For i = 0 To (zs1.Length - 1)
                                        If zs1.Substring(i, 1) = "√" Then
                                            g.DrawString("√", fnt1, Brushes.Black, lngi, tenbw - 12)
                                            lngb = lngi + 15 + 5
                                            lngi = lngi + 15 + 2
                                            ruto = 6
                                            fy = 2
                                        Else
                                            g.DrawString(zs1.Substring(i, 1), fnt1, Brushes.Black, lngi, tenbw - 13)
                                            lngi = lngi + 14
                                        End If
                                    Next
                                    ' The radical's overbar is drawn only when a "√" appeared,
                                    ' from the last one to 5 px past the numerator's end.
                                    If ruto = 6 Then
                                        fx = lngi + 5
                                        g.DrawLine(pen2b, lngb, tenbw - 10, fx, tenbw - 10)
                                    End If
                                    g.DrawString(zs2.ToString, fnt1, Brushes.Black, tenbx + lngymd + 5 + w + fy, 23 + tenbw - 12)

                                    ' Bar width comes from the numerator's length at 13 px per
                                    ' character plus 5, lengthened by ruto after a root; "√2" over
                                    ' "3" gives bunlng = 31 and a bar from tenbx + 5 to tenbx +
                                    ' 44.
                                    bunlng = (zs1.ToString.Length * 13) + 5
                                    g.DrawLine(pen2b, tenbx + lngymd + 5, 25 + tenbw - 12, tenbx + lngymd + bunlng + 7 + ruto, 25 + tenbw - 12)
                                End If
                            End If
                        End If
                        ' The unit follows 5 px after the bar's end, back on the label line at y =
                        ' x2 - 12.
                        If sen = True Then
                            g.DrawString(tanni, fnt1, Brushes.Black, tenbx + lngymd + bunlng + 7 + ruto + 5, x2 - 12)
                        End If
                    Else

                        ' Text without a leading "#" takes the same letter and "√" handling as
                        ' modori 0, except that the unit is drawn only when sen is True.
                        If sh >= "a" And ha < "{" Then
                            If syurui = 1 Then
                                x1 = x1 + 20
                            Else
                                x1 = x1 - 20
                            End If
                            g.DrawString(ha, fntcc, Brushes.Black, x1 - htm, x2 - 18)
                            g.DrawString(tanni, fnt1, Brushes.Black, x1 - htm + ha.Length * 15 + 2, x2 - 12)
                        Else
                            ha = sh
                            tenbx = x1 - htm
                            lngb = 0
                            lngi = 0
                            w = ha.Length
                            For i = 1 To w
                                If Microsoft.VisualBasic.Left(ha, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, tenbx, x2 - 12)
                                    tenbx = tenbx + 14 + 5
                                    lngb = tenbx
                                Else
                                    g.DrawString(Microsoft.VisualBasic.Left(ha, 1), fnt1, Brushes.Black, tenbx, x2 - 12)
                                    tenbx = tenbx + 14
                                End If
                                ha = ha.Substring(1)
                            Next
                            lngi = tenbx + 7
                            If lngb <> 0 Then
                                g.DrawLine(pen2b, lngb, x2 - 12 + 2, lngi, x2 - 12 + 1)
                            End If

                            If sen = True Then
                                g.DrawString(tanni, fnt1, Brushes.Black, tenbx + 5, x2 - 12)
                            End If
                        End If
                    End If
                End If
                ' Returns the unscaled chord length paa computed above; bai plays no part in
                ' modori 2.
                lng = Math.Round(paa)
            Case 3
                ' Same numeric label as modori 1, but the 20 px move is kept, so the label sits
                ' beside the anchor rather than on it.
                ha = Math.Round(paa / bai).ToString
                If sen = True Then
                    tanni = "cm"
                End If
                hb = ha & tanni
                htm = (hb.Length / 2) * 15
                If write = True Then
                    If ha >= "a" And ha < "{" Then
                        g.DrawString(ha, fntcc, Brushes.Black, x1 - htm, x2 - 18)
                        g.DrawString(tanni, fnt1, Brushes.Black, x1 - htm + ha.Length * 15 + 2, x2 - 12)
                    Else
                        g.DrawString(ha, fnt1, Brushes.Black, x1 - htm, x2 - 12)
                        g.DrawString(tanni, fnt1, Brushes.Black, x1 - htm + ha.Length * 15, x2 - 12)
                    End If
                End If
                ' Returns the unscaled length even though the label shows the scaled one.
                lng = Math.Round(paa)


        End Select

        ' The curve passes through a, the three points at 1/7, 2/7 and 3/7 from a, their mirrors
        ' measured from b, and b; tension 0.2 keeps the cardinal spline close to the straight path
        ' between them. It is drawn after the label, so dashes are painted over any overlapping
        ' text.
        If write = True Then
            Dim p1 As New Point(ax, ay)
            Dim p2 As New Point(tenc1x, tenc1y)
            Dim p3 As New Point(tend1x, tend1y)
            Dim p4 As New Point(tene1x, tene1y)
            Dim p5 As New Point(tene2x, tene2y)
            Dim p6 As New Point(tend2x, tend2y)
            Dim p7 As New Point(tenc2x, tenc2y)
            Dim p8 As New Point(bx, by)
            Dim ptAry1() As Point = {p1, p2, p3, p4, p5, p6, p7, p8}
            g.DrawCurve(npen, ptAry1, 20 / 100)
        End If

        Return lng
    End Function
        ''' <summary>
        ''' Returns in elements 1 and 2 the label anchor Senatailong computes from the same 170
        ''' constant and sevenths, before its short-chord stretch and 20 px move; nothing is drawn.
        ''' For a = (0,0), b = (350,0) and syurui = 1 the result is (175, 66).
        ''' </summary>
        Function Senlonghyouji(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal syurui As Integer) As Integer()

        Dim kaku As Single, kaku1 As Single, kaku2 As Single
        Dim tenx As Integer, teny As Integer, tenxx As Integer, tenyy As Integer
        Dim tenax As Integer, tenav As Integer
        Dim paa, paln, pale1, pale2, pale3, pale4 As Integer
        Dim kakudo As Integer()

        ReDim kakudo(2)

        tenax = (ax + bx) / 2
        tenav = (ay + by) / 2
        kaku = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI

        paa = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        paln = paa / 7
        pale2 = paa * 2 / 7
        pale1 = paa * 3 / 7

        kaku1 = Math.Abs(Math.Atan2(150, paa) * 180 / Math.PI)
        kaku2 = Math.Abs(Math.Atan2(170, paa) * 180 / Math.PI)

        If syurui = 1 Then

            tenx = ax + pale1 * Math.Cos((kaku + kaku2 * 1) / 180 * Math.PI)
            teny = ay + pale1 * Math.Sin((kaku + kaku2 * 1) / 180 * Math.PI)
            tenxx = bx + pale1 * Math.Cos((180 + kaku - kaku2 * 1) / 180 * Math.PI)
            tenyy = by + pale1 * Math.Sin((180 + kaku - kaku2 * 1) / 180 * Math.PI)
        Else
            tenx = ax + pale1 * Math.Cos((kaku - kaku2 * 1) / 180 * Math.PI)
            teny = ay + pale1 * Math.Sin((kaku - kaku2 * 1) / 180 * Math.PI)
            tenxx = bx + pale1 * Math.Cos((180 + kaku + kaku2 * 1) / 180 * Math.PI)
            tenyy = by + pale1 * Math.Sin((180 + kaku + kaku2 * 1) / 180 * Math.PI)
        End If

        Dim x As Integer = (tenx + tenxx) / 2
        Dim y As Integer = (teny + tenyy) / 2
        kakudo(1) = x
        kakudo(2) = y
        Return kakudo
    End Function
    ''' <summary>
    ''' Same anchor calculation as Senlonghyouji but with the smaller constant 110, so the point
    ''' lies closer to the chord: for the same 350 px chord kaku2 ≈ 17.4° and the result is (175,
    ''' 45).
    ''' </summary>
    Function Senhyouji(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal syurui As Integer) As Integer()

        Dim kaku As Single, kaku1 As Single, kaku2 As Single
        Dim tenx As Integer, teny As Integer, tenxx As Integer, tenyy As Integer
        Dim tenax As Integer, tenav As Integer
        Dim paa, paln, pale1, pale2, pale3, pale4 As Integer
        Dim kakudo As Integer()

        ReDim kakudo(2)

        tenax = (ax + bx) / 2
        tenav = (ay + by) / 2
        kaku = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI

        paa = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        paln = paa / 7
        pale2 = paa * 2 / 7
        pale1 = paa * 3 / 7

        kaku1 = Math.Abs(Math.Atan2(80, paa) * 180 / Math.PI)
        kaku2 = Math.Abs(Math.Atan2(110, paa) * 180 / Math.PI)

        If syurui = 1 Then

            tenx = ax + pale1 * Math.Cos((kaku + kaku2 * 1) / 180 * Math.PI)
            teny = ay + pale1 * Math.Sin((kaku + kaku2 * 1) / 180 * Math.PI)
            tenxx = bx + pale1 * Math.Cos((180 + kaku - kaku2 * 1) / 180 * Math.PI)
            tenyy = by + pale1 * Math.Sin((180 + kaku - kaku2 * 1) / 180 * Math.PI)
        Else
            tenx = ax + pale1 * Math.Cos((kaku - kaku2 * 1) / 180 * Math.PI)
            teny = ay + pale1 * Math.Sin((kaku - kaku2 * 1) / 180 * Math.PI)
            tenxx = bx + pale1 * Math.Cos((180 + kaku + kaku2 * 1) / 180 * Math.PI)
            tenyy = by + pale1 * Math.Sin((180 + kaku + kaku2 * 1) / 180 * Math.PI)
        End If

        Dim x As Integer = (tenx + tenxx) / 2
        Dim y As Integer = (teny + tenyy) / 2
        kakudo(1) = x
        kakudo(2) = y
        Return kakudo
    End Function
    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees with the standard rotation matrix and returns
    ''' the point, rounded to Integer, in elements 1 and 2. Centre (0,0), point (10,0) and an = 90
    ''' give (0,10), a quarter turn clockwise in y-down screen coordinates.
    ''' </summary>
    Function Tenkaiten(ByVal cx As Integer, ByVal cy As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal an As Single) As Integer()

        Dim tenkaix As Integer, tenkaiy As Integer
        Dim an2 As Single
        Dim sx As Integer, sy As Integer
        Dim ten As Integer()
        ReDim ten(2)

        an2 = an / 180 * Math.PI
        sx = xx - cx
        sy = yy - cy
        tenkaix = cx + sx * Math.Cos(an2) - sy * Math.Sin(an2)
        tenkaiy = cy + sx * Math.Sin(an2) + sy * Math.Cos(an2)
        ten(1) = tenkaix
        ten(2) = tenkaiy

        Return ten

    End Function
    ''' <summary>
    ''' Returns in elements 1 and 2, rounded to Integer, where the line through the first two points
    ''' crosses the line through the last two.
    ''' </summary>
    Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()
        'x1,y1,x2,y2を通る直線と
        'x3,y3,x4,y4を通る直線の交点

        Dim p As Integer()
        ReDim p(2)
        Dim ans1, ans2 As Integer
        Dim h As Boolean = False

        If h = True Then
            ans1 = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
            ans2 = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
            ans1 = ans2 / ans1
            If x1 <> x2 Then
                ans2 = (y2 - y1) * (ans1 - x1) / (x2 - x1) + y1
            Else
                ans2 = (y4 - y3) * (ans1 - x3) / (x4 - x3) + y3
            End If
        Else
            Dim bunbo, bunshi As Integer
            ' x is bunshi / bunbo, where bunbo is the cross product of the two direction vectors;
            ' y then comes from the same formula with x and y exchanged. Parallel or coincident
            ' lines make the denominator 0, the Double quotient becomes Infinity or NaN, and the
            ' Integer assignment throws OverflowException. Each term multiplies three coordinate
            ' values in Integer arithmetic, so large coordinates can overflow and throw as well.
            bunbo = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
            bunshi = (y3 - y2) * (x2 - x1) * (x4 - x3) + x2 * (y2 - y1) * (x4 - x3) - x3 * (y4 - y3) * (x2 - x1)
            ans1 = bunshi / bunbo
            ' For lines through (0,0)-(10,10) and (0,10)-(10,0): x = 1000 / 200 = 5, then y =
            ' -1000 / -200 = 5.
            bunshi = (x2 - x1) * (y4 - y3) - (x4 - x3) * (y2 - y1)
            bunbo = (x3 - x2) * (y2 - y1) * (y4 - y3) + y2 * (x2 - x1) * (y4 - y3) - y3 * (x4 - x3) * (y2 - y1)
            ans2 = bunbo / bunshi
        End If

        p(1) = ans1
        p(2) = ans2

        Return p
    End Function
    ''' <summary>
    ''' Draws two parallel ticks across the segment at its midpoint, each 16 px long and 6 px apart,
    ''' built horizontal around the midpoint and turned by the segment angle plus 90° so they cross
    ''' it at right angles. For (0,0)-(100,0) the angle is 180° and the turn 270°, giving ticks from
    ''' y = 8 to y = -8 at x = 47 and x = 53.
    ''' </summary>
    Sub SenEkigo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim rx(), ry(), rx2, ry2, rx3, ry3, rx4, ry4 As Integer
        Dim rxx(), ryy(), rxx2, ryy2, rxx3, ryy3, rxx4, ryy4 As Integer
        Dim tenx, teny As Integer
        Dim kaiten As Integer()
        Dim kaku As Single
        ReDim rxx(4), ryy(4), rx(4), ry(4)
        ReDim kaiten(2)

        tenx = (x1 + x2) / 2
        teny = (y1 + y2) / 2
        ' The angle runs from the second point to the first; the opposite direction differs by
        ' 180°, which leaves the pair of ticks unchanged.
        kaku = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI

        rxx(1) = -8 + tenx
        rxx(2) = 8 + tenx
        rxx(3) = -8 + tenx
        rxx(4) = 8 + tenx
        ryy(1) = -3 + teny
        ryy(2) = -3 + teny
        ryy(3) = 3 + teny
        ryy(4) = 3 + teny

        ' Each corner is rotated separately and rounded to Integer, so a tick's ends can each be
        ' off by up to half a pixel.
        For i = 1 To 4
            kaiten = Tenkaiten(tenx, teny, rxx(i), ryy(i), kaku + 90)
            rx(i) = kaiten(1)
            ry(i) = kaiten(2)
        Next

        g.DrawLine(pen2b, rx(1), ry(1), rx(2), ry(2))
        g.DrawLine(pen2b, rx(3), ry(3), rx(4), ry(4))

    End Sub
    ''' <summary>
    ''' Draws two ticks across an arc of radius rr about (cx, cy), halfway between an1 and an2
    ''' degrees: each is 16 px long along the radius, centred on the arc, and the two are 6 px
    ''' apart, built at angle 0 and then rotated. Draws through g4, whereas KoEkigo draws through g.
    ''' </summary>
    Sub GKoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim rx(), ry(), rx2, ry2, rx3, ry3, rx4, ry4 As Integer
        Dim rxx(), ryy(), rxx2, ryy2, rxx3, ryy3, rxx4, ryy4 As Integer
        Dim tenx, teny As Integer
        Dim kaiten As Integer()
        ReDim rxx(4), ryy(4), rx(4), ry(4)
        ReDim kaiten(2)

        rxx(1) = cx + rr - 8
        rxx(2) = cx + rr + 8
        rxx(3) = cx + rr - 8
        rxx(4) = cx + rr + 8
        ryy(1) = cy - 3
        ryy(2) = cy - 3
        ryy(3) = cy + 3
        ryy(4) = cy + 3

        For i = 1 To 4
            ' The turn is the plain average of the two angles, so a range given as 350 and 10 is
            ' marked at 180°.
            kaiten = Tenkaiten(cx, cy, rxx(i), ryy(i), (an1 + an2) / 2)
            rx(i) = kaiten(1)
            ry(i) = kaiten(2)
        Next

        g4.DrawLine(pen2b, rx(1), ry(1), rx(2), ry(2))
        g4.DrawLine(pen2b, rx(3), ry(3), rx(4), ry(4))

    End Sub
    ''' <summary>
    ''' Same construction as GKoEkigo, drawn through g instead of g4.
    ''' </summary>
    Sub KoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim rx(), ry(), rx2, ry2, rx3, ry3, rx4, ry4 As Integer
        Dim rxx(), ryy(), rxx2, ryy2, rxx3, ryy3, rxx4, ryy4 As Integer
        Dim tenx, teny As Integer
        Dim kaiten As Integer()
        ReDim rxx(4), ryy(4), rx(4), ry(4)
        ReDim kaiten(2)

        rxx(1) = cx + rr - 8
        rxx(2) = cx + rr + 8
        rxx(3) = cx + rr - 8
        rxx(4) = cx + rr + 8
        ryy(1) = cy - 3
        ryy(2) = cy - 3
        ryy(3) = cy + 3
        ryy(4) = cy + 3

        For i = 1 To 4
            kaiten = Tenkaiten(cx, cy, rxx(i), ryy(i), (an1 + an2) / 2)
            rx(i) = kaiten(1)
            ry(i) = kaiten(2)
        Next

        g.DrawLine(pen2b, rx(1), ry(1), rx(2), ry(2))
        g.DrawLine(pen2b, rx(3), ry(3), rx(4), ry(4))

    End Sub
    ''' <summary>
    ''' Single-tick version: one 16 px radial mark straddling the arc at radius rr, turned to the
    ''' mean of an1 and an2; rr = 50 with an1 = an2 = 0 draws from cx + 42 to cx + 58 along y = cy.
    ''' </summary>
    Sub KoEkigo1(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim rx(), ry(), rx2, ry2, rx3, ry3, rx4, ry4 As Integer
        Dim rxx(), ryy(), rxx2, ryy2, rxx3, ryy3, rxx4, ryy4 As Integer
        Dim tenx, teny As Integer
        Dim kaiten As Integer()
        ReDim rxx(2), ryy(2), rx(2), ry(2)
        ReDim kaiten(2)

        rxx(1) = cx + rr - 8
        rxx(2) = cx + rr + 8
        ryy(1) = cy
        ryy(2) = cy

        For i = 1 To 2
            kaiten = Tenkaiten(cx, cy, rxx(i), ryy(i), (an1 + an2) / 2)
            rx(i) = kaiten(1)
            ry(i) = kaiten(2)
        Next

        g.DrawLine(pen2b, rx(1), ry(1), rx(2), ry(2))

    End Sub

End Class
