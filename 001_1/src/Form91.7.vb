' Computes a dashed curve that bows to one side of the straight segment between two points, places
' a label beside its middle, draws that label in one of four formats, and returns the segment
' length divided by a given count. The function first derives the chord angle, length and six
' control points, then uses two further, wider points only to find the label anchor. The modori
' switch then chooses between drawing the passed text (plain, letter, square-root or "#num/den#"
' fraction) and drawing the rounded length itself. Drawing goes through the form members g4, npen,
' pen2b, fnt1 and fntcc, and the curve is drawn last, after the label.
Partial Public Class Form91
    Inherits Form

    ''' <summary>
    ''' Draws a dashed arc from (ax, ay) to (bx, by) and a label near its middle. Calls with write
    ''' False draw nothing and only compute the result. The result is always chordLen / bai stored as an
    ''' Integer. The G4Senatai values set inside the root loops only serve as the end x of the root
    ''' bar before being overwritten. bai of zero makes the division infinite, and storing that in
    ''' the Integer result throws.
    ''' </summary>
    Public Function G4Senatai(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer
        '(返り値)batu,(起点x)ax,(起点y)ay,(終点x),(終点y)by,(どこまで分けるか)bai(2つ以上),
        '(形)syurui(1.上へ曲がってる,2.下へ曲がってる),(書く文字)sh,(%付きかどうか)sen,(modori 0.a/b and √ in √,1.普通の小数,2.繰り上がらない)
        '写直用に線分を曲げる関数　線と直線が線対称であることを考慮に入れる必要がある
        Dim bangle As Single
        Dim labelAngle As Single
        Dim x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, x4 As Integer, y4 As Integer
        Dim x5 As Integer, y5 As Integer, x6 As Integer, y6 As Integer, x7 As Integer, y7 As Integer, x8 As Integer, y8 As Integer
        Dim xcenter As Integer, ycenter As Integer
        Dim unit As String, sh2 As String, labelUnit As String
        Dim p As Integer, chordLen As Integer, step1 As Integer, step2 As Integer
        Dim bulgeAngle As Single, step3 As Integer
        Dim labelX As Integer
        Dim labelY As Integer
        Dim textX As Integer
        Dim rootStart As Integer
        Dim halfWidth As Integer, result As Integer
        Dim charCount As Integer, rootWiden As Integer, rootShift As Integer, numX As Integer, fracY As Integer
        Dim centreShift As Integer, rootBarEnd As Integer, barWidth As Integer
        Dim numerator As String, denominator As String

        'ここからが本体
        xcenter = (ax + bx) / 2
        ' xcenter and ycenter are the chord midpoint, each rounded when stored as Integer; the
        ' label anchor is later measured against them.
        ycenter = (ay + by) / 2
        ' The dash pattern is set on the shared npen before write is checked, so calls that draw
        ' nothing still leave npen dashed at 4 on, 4 off.
        npen.DashPattern = New Single() {4, 4, 4, 4}
        ' bangle is the chord direction in degrees, from -180 to 180; with screen y growing
        ' downward, a = (0, 0) and b = (100, 100) give 45.
        bangle = (Math.Atan2(by - ay, bx - ax) * 180) / Math.PI
        ' Sqrt is rounded when stored, so (0, 0) to (3, 4) gives 5. Equal end points give 0, which
        ' collapses every control point onto that one point.
        chordLen = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        ' Control points sit at 1/7, 2/7 and 3/7 of the length from each end. For chordLen = 140 they
        ' are at 20, 40 and 60.
        step1 = chordLen / 7
        ' Each step is rounded on its own, so chordLen = 100 gives 14, 29 and 43.
        step2 = chordLen * 2 / 7
        step3 = chordLen * 3 / 7
        ' This is the bulge angle, and it is larger for short segments. For chordLen = 80 it is 45°,
        ' and for chordLen = 140 it is about 29.7°. Offsets of 1.5, 1.2 and 1 times this angle shrink
        ' toward the middle, so the spline rises smoothly. labelAngle uses 110 so that x7 and x8 land
        ' outside the arc; they only place the label.
        bulgeAngle = Math.Abs((Math.Atan2(80, chordLen) * 180) / Math.PI)
        labelAngle = Math.Abs((Math.Atan2(110, chordLen) * 180) / Math.PI)

        ' With syurui = 1 the points from a turn by +offset, and those from b, which start from
        ' the reverse direction 180 + bangle, turn by -offset, so both halves bend to the same
        ' side and mirror each other across the chord's perpendicular bisector. For a = (0, 0), b
        ' = (140, 0): step1 = 20 and the first offset is about 44.6°, giving (x1, y1) = (14, 14)
        ' and (x6, y6) = (126, 14).
        If syurui = 1 Then
            x1 = ax + step1 * Math.Cos((bangle + bulgeAngle * 1.5) / 180 * Math.PI)
            y1 = ay + step1 * Math.Sin((bangle + bulgeAngle * 1.5) / 180 * Math.PI)
            x2 = ax + step2 * Math.Cos((bangle + bulgeAngle * 1.2) / 180 * Math.PI)
            y2 = ay + step2 * Math.Sin((bangle + bulgeAngle * 1.2) / 180 * Math.PI)
            x3 = ax + step3 * Math.Cos((bangle + bulgeAngle * 1) / 180 * Math.PI)
            y3 = ay + step3 * Math.Sin((bangle + bulgeAngle * 1) / 180 * Math.PI)
            x4 = bx + step3 * Math.Cos((180 + bangle - bulgeAngle * 1) / 180 * Math.PI)
            y4 = by + step3 * Math.Sin((180 + bangle - bulgeAngle * 1) / 180 * Math.PI)
            x5 = bx + step2 * Math.Cos((180 + bangle - bulgeAngle * 1.2) / 180 * Math.PI)
            y5 = by + step2 * Math.Sin((180 + bangle - bulgeAngle * 1.2) / 180 * Math.PI)
            x6 = bx + step1 * Math.Cos((180 + bangle - bulgeAngle * 1.5) / 180 * Math.PI)
            y6 = by + step1 * Math.Sin((180 + bangle - bulgeAngle * 1.5) / 180 * Math.PI)
            x7 = ax + step3 * Math.Cos((bangle + labelAngle * 1) / 180 * Math.PI)
            y7 = ay + step3 * Math.Sin((bangle + labelAngle * 1) / 180 * Math.PI)
            x8 = bx + step3 * Math.Cos((180 + bangle - labelAngle * 1) / 180 * Math.PI)
            y8 = by + step3 * Math.Sin((180 + bangle - labelAngle * 1) / 180 * Math.PI)
        Else
            ' Any syurui other than 1 lands here, with every offset sign flipped, which mirrors
            ' the curve across the chord; the same example gives (14, -14) and (126, -14).
            x1 = ax + step1 * Math.Cos((bangle - bulgeAngle * 1.5) / 180 * Math.PI)
            y1 = ay + step1 * Math.Sin((bangle - bulgeAngle * 1.5) / 180 * Math.PI)
            x2 = ax + step2 * Math.Cos((bangle - bulgeAngle * 1.2) / 180 * Math.PI)
            y2 = ay + step2 * Math.Sin((bangle - bulgeAngle * 1.2) / 180 * Math.PI)
            x3 = ax + step3 * Math.Cos((bangle - bulgeAngle * 1) / 180 * Math.PI)
            y3 = ay + step3 * Math.Sin((bangle - bulgeAngle * 1) / 180 * Math.PI)
            x4 = bx + step3 * Math.Cos((180 + bangle + bulgeAngle * 1) / 180 * Math.PI)
            y4 = by + step3 * Math.Sin((180 + bangle + bulgeAngle * 1) / 180 * Math.PI)
            x5 = bx + step2 * Math.Cos((180 + bangle + bulgeAngle * 1.2) / 180 * Math.PI)
            y5 = by + step2 * Math.Sin((180 + bangle + bulgeAngle * 1.2) / 180 * Math.PI)
            x6 = bx + step1 * Math.Cos((180 + bangle + bulgeAngle * 1.5) / 180 * Math.PI)
            y6 = by + step1 * Math.Sin((180 + bangle + bulgeAngle * 1.5) / 180 * Math.PI)
            x7 = ax + step3 * Math.Cos((bangle - labelAngle * 1) / 180 * Math.PI)
            y7 = ay + step3 * Math.Sin((bangle - labelAngle * 1) / 180 * Math.PI)
            x8 = bx + step3 * Math.Cos((180 + bangle + labelAngle * 1) / 180 * Math.PI)
            y8 = by + step3 * Math.Sin((180 + bangle + labelAngle * 1) / 180 * Math.PI)
        End If
        ' The anchor is the midpoint of (x7, y7) and (x8, y8), so it lies off the chord on the
        ' bulge side. For (0, 0) to (140, 0), labelAngle is about 38.2° and step3 = 60, giving
        ' (47, 37) and (93, 37), so the anchor is (70, 37).
        labelX = (x7 + x8) / 2
        labelY = (y7 + y8) / 2
        'この対処方法で行く
        If ((labelX - xcenter) ^ 2 + (labelY - ycenter) ^ 2) < 1000 Then
            labelX = (labelX - xcenter) * 1.8 + xcenter
        End If

        ' The 10 px nudge depends only on syurui, not on the chord direction.
        If syurui = 1 Then
            labelX = labelX - 10
        Else
            labelX = labelX + 10
        End If
        unit = ""

        ' For modori 0 and 2, sh is drawn as given, and 2 also accepts "#num/den#" fractions.
        ' Cases 1 and 3 draw chordLen / bai rounded; only case 1 adds the extra 20 px shift.
        Select Case modori
            ' A modori outside 0 to 3 matches no case, so no label is drawn and result keeps its
            ' default 0, which is returned; the curve is still drawn when write is True.
            Case 0
                sh2 = sh
                If sen = True Then
                    unit = "cm"
                End If
                labelUnit = sh2 + unit
                ' halfWidth assumes 15 px per character of text plus unit. "ab" with "cm" gives 4
                ' / 2 * 15 = 30, and the label starts that far left of the anchor.
                halfWidth = ((labelUnit.Length) / 2) * 15
                If write = True Then
                    ' Text sorting from "a" up to before "{", such as a single lowercase letter,
                    ' is drawn in fntcc 6 px higher and pushed 20 px in the direction set by
                    ' syurui. The unit follows at 15 px per character plus 2.
                    If sh >= "a" And sh2 < "{" Then
                        If syurui = 1 Then
                            labelX = labelX + 20
                        Else
                            labelX = labelX - 20
                        End If
                        g4.DrawString(sh2, fntcc, Brushes.Black, labelX - halfWidth, (labelY - 18))
                        g4.DrawString(unit, fnt1, Brushes.Black, labelX - halfWidth + sh2.Length * 15 + 2, (labelY - 12))
                    Else
                        sh2 = sh
                        textX = labelX - halfWidth
                        rootStart = 0
                        G4Senatai = 0
                        ' Characters are drawn one at a time while the front of sh2 is cut off;
                        ' the loop bound is read once, so every character is visited. A "√"
                        ' advances 19 px and sets rootStart, and other characters advance 14 px,
                        ' so "√2" puts the bar from 19 px to 40 px. With several roots, the bar
                        ' starts at the last one.
                        For i = 1 To sh2.Length
                            If Strings.Left(sh2, 1) = "√" Then
                                g4.DrawString("√", fnt1, Brushes.Black, textX, (labelY - 12))
                                textX = textX + 14 + 5
                                rootStart = textX
                            Else
                                g4.DrawString(Strings.Left(sh2, 1), fnt1, Brushes.Black, textX, (labelY - 12))
                                textX = textX + 14
                            End If
                            sh2 = sh2.Substring(1)
                        Next
                        G4Senatai = textX + 7
                        If rootStart <> 0 Then
                            ' The bar's end is drawn 1 px higher than its start.
                            g4.DrawLine(pen2b, rootStart, (labelY - 12) + 2, G4Senatai, (labelY - 12) + 1)
                        End If
                        g4.DrawString(unit, fnt1, Brushes.Black, textX + 5, (labelY - 12))
                    End If
                End If
                result = chordLen / bai
            Case 1
                ' Math.Round rounds halves to even, so chordLen 5 with bai 2 shows 2 and 7 with
                ' bai 2 shows 4. The Integer conversion for result rounds the same quotient the
                ' same way.
                sh2 = Math.Round(chordLen / bai).ToString
                If sen = True Then
                    unit = "cm"
                End If
                labelUnit = sh2 + unit
                halfWidth = ((labelUnit.Length) / 2) * 15
                If write = True Then
                    ' Unlike case 3, the number is always pushed 20 px before drawing, whichever
                    ' font branch follows.
                    If syurui = 1 Then
                        labelX = labelX + 20
                    Else
                        labelX = labelX - 20
                    End If
                    If sh2 >= "a" And sh2 < "{" Then
                        g4.DrawString(sh2, fntcc, Brushes.Black, labelX - halfWidth, (labelY - 18))
                        g4.DrawString(unit, fnt1, Brushes.Black, labelX - halfWidth + sh2.Length * 15 + 2, (labelY - 12))
                    Else
                        g4.DrawString(sh2, fnt1, Brushes.Black, labelX - halfWidth, (labelY - 12))
                        ' The unit sits right after the digits at 15 px each, without the 2 px gap
                        ' used after letters.
                        g4.DrawString(unit, fnt1, Brushes.Black, labelX - halfWidth + sh2.Length * 15, (labelY - 12))
                    End If
                End If
                result = chordLen / bai
            Case 2
                sh2 = sh
                If sen = True Then
                    unit = "cm"
                End If
                labelUnit = sh2 + unit
                halfWidth = ((labelUnit.Length) / 2) * 15
                If write = True Then
                    ' A leading "#" selects the fraction layout. Anything else goes to the same
                    ' letter and square-root drawing as case 0.
                    If Strings.Left(sh2, 1) = "#" Then
                        sh2 = sh
                        textX = labelX - halfWidth
                        ' fracY is 9 px above labelY. With labelY = 37 it is 28, so the numerator
                        ' row starts at 15 and the denominator row at 39.
                        fracY = (labelY - 20) + 11
                        Dim rootBarStart As Integer
                        ' advance starts at 0 on each call and grows only in the "0" and
                        ' denominator-1 branches, which is how the unit lands after a bare number.
                        Dim advance As Integer
                        ' Parsing "#3/4#" gives numerator "3" and denominator "4". The text needs a "/"
                        ' and a closing "#"; otherwise IndexOf gives -1 and Left throws.
                        sh2 = sh2.Remove(0, 1) + " "
                        p = sh2.IndexOf("/")
                        numerator = Strings.Left(sh2, p)
                        sh2 = sh2.Remove(0, p + 1) + "   　  "
                        p = sh2.IndexOf("#")
                        denominator = Strings.Left(sh2, p)
                        sh2 = sh2.Remove(0, p) + "    　 "

                        ' A zero numerator prints only "0", and a denominator of 1 prints only the
                        ' numerator. Both leave barWidth at 0.
                        If numerator = "0" Then
                            g4.DrawString("0", fnt1, Brushes.Black, textX + advance, fracY)
                            advance = advance + 15
                            charCount += 1
                        ElseIf denominator = "1" Then
                            g4.DrawString(numerator, fnt1, Brushes.Black, textX + advance, fracY)
                            advance = advance + numerator.Length * 15
                            charCount = charCount + numerator.ToString.Length
                        Else
                            ' A shorter numerator is centred by 7 px per missing digit. The
                            ' numerator is drawn 13 px above fracY, the denominator 11 px below,
                            ' and the bar lies between them.
                            If numerator.ToString.Length < denominator.ToString.Length Then
                                centreShift = (denominator.ToString.Length - numerator.ToString.Length) * 7
                                g4.DrawString(numerator.ToString, fnt1, Brushes.Black, textX + advance + 5 + centreShift, fracY - 13)
                                g4.DrawString(denominator.ToString, fnt1, Brushes.Black, textX + advance + 5, 23 + fracY - 12)
                                ' For "1/12", centreShift = 7 and barWidth = 2 * 13 + 5 = 31, so
                                ' the bar runs from textX + 5 to textX + 38.
                                barWidth = (denominator.ToString.Length) * 13 + 5
                                g4.DrawLine(pen2b, textX + advance + 5, 25 + fracY - 12, textX + advance + barWidth + 7, 25 + fracY - 12)
                                charCount = charCount + denominator.ToString.Length + 1
                            Else
                                ' A "√" in the numerator counts as a character here for
                                ' centreShift and barWidth.
                                centreShift = (numerator.ToString.Length - denominator.ToString.Length) * 7
                                numX = textX + advance + 5
                                rootWiden = 0
                                rootBarStart = 0
                                rootBarEnd = 0
                                rootShift = 0
                                For l = 0 To numerator.Length - 1
                                    ' A "√" advances 17 px, and its bar starts 3 px after the next
                                    ' character. rootWiden lengthens the fraction bar by 6 px and
                                    ' rootShift moves the denominator 2 px right. For "√3/2" with
                                    ' numX starting at n, the root bar runs from n + 20 to n + 36,
                                    ' the denominator is at n + 9, and the fraction bar ends at n
                                    ' + 39.
                                    If numerator.Substring(l, 1) = "√" Then
                                        g4.DrawString("√", fnt1, Brushes.Black, numX, fracY - 12)
                                        rootBarStart = numX + 15 + 5
                                        numX = numX + 15 + 2
                                        rootWiden = 6
                                        rootShift = 2
                                    Else
                                        g4.DrawString(numerator.Substring(l, 1), fnt1, Brushes.Black, numX, fracY - 13)
                                        numX = numX + 14
                                    End If
                                Next
                                If rootWiden = 6 Then
                                    rootBarEnd = numX + 5
                                    g4.DrawLine(pen2b, rootBarStart, (fracY - 10), rootBarEnd, fracY - 10)
                                End If
                                g4.DrawString(denominator.ToString, fnt1, Brushes.Black, textX + advance + 5 + centreShift + rootShift, 23 + fracY - 12)
                                barWidth = (numerator.ToString.Length) * 13 + 5
                                g4.DrawLine(pen2b, textX + advance + 5, 25 + fracY - 12, textX + advance + barWidth + 7 + rootWiden, 25 + fracY - 12)
                            End If
                        End If
                        If sen = True Then
                            ' The unit x is textX + advance + barWidth + 7 + rootWiden + 5. A bare
                            ' "0" gives textX + 27, and "1/12" gives textX + 43, 5 px past its
                            ' bar.
                            g4.DrawString(unit, fnt1, Brushes.Black, textX + advance + barWidth + 7 + rootWiden + 5, (labelY - 12))
                        End If
                    Else
                        If sh2 >= "a" And sh2 < "{" Then
                            If syurui = 1 Then
                                ' The net push is 10 px, half that of cases 0 and 1.
                                labelX = labelX + 20 - 10
                            Else
                                labelX = labelX - 20 + 10
                            End If
                            g4.DrawString(sh2, fntcc, Brushes.Black, labelX - halfWidth, (labelY - 18))
                            g4.DrawString(unit, fnt1, Brushes.Black, labelX - halfWidth + sh2.Length * 15 + 2, (labelY - 12))
                        Else
                            sh2 = sh
                            textX = labelX - halfWidth
                            rootStart = 0
                            G4Senatai = 0
                            ' Same root layout as case 0, except the unit is drawn only when sen
                            ' is True.
                            For i = 1 To sh2.Length
                                If Strings.Left(sh2, 1) = "√" Then
                                    g4.DrawString("√", fnt1, Brushes.Black, textX, (labelY - 12))
                                    textX = textX + 14 + 5
                                    rootStart = textX
                                Else
                                    g4.DrawString(Strings.Left(sh2, 1), fnt1, Brushes.Black, textX, (labelY - 12))
                                    textX = textX + 14
                                End If
                                sh2 = sh2.Substring(1)
                            Next
                            G4Senatai = textX + 7
                            If rootStart <> 0 Then
                                g4.DrawLine(pen2b, rootStart, (labelY - 12) + 2, G4Senatai, (labelY - 12) + 1)
                            End If
                            If sen = True Then
                                g4.DrawString(unit, fnt1, Brushes.Black, textX + 5, (labelY - 12))
                            End If
                        End If
                    End If
                End If
                result = chordLen / bai
            Case 3
                sh2 = Math.Round(chordLen / bai).ToString
                If sen = True Then
                    unit = "cm"
                End If
                labelUnit = sh2 + unit
                halfWidth = ((labelUnit.Length) / 2) * 15
                ' Case 3 draws the rounded length at the anchor itself, with no 20 px push.
                If write = True Then
                    If sh2 >= "a" And sh2 < "{" Then
                        g4.DrawString(sh2, fntcc, Brushes.Black, labelX - halfWidth, (labelY - 18))
                        g4.DrawString(unit, fnt1, Brushes.Black, labelX - halfWidth + sh2.Length * 15 + 2, (labelY - 12))
                    Else
                        g4.DrawString(sh2, fnt1, Brushes.Black, labelX - halfWidth, (labelY - 12))
                        g4.DrawString(unit, fnt1, Brushes.Black, labelX - halfWidth + sh2.Length * 15, (labelY - 12))
                    End If
                End If
                result = chordLen / bai
        End Select

        If write = True Then
            ' The curve passes through a, the six control points and b. x7 and x8 are left out
            ' because they only place the label.
            Dim apoint1 As New Point(ax, ay), apoint2 As New Point(x1, y1), apoint3 As New Point(x2, y2)
            Dim apoint4 As New Point(x3, y3), apoint5 As New Point(x4, y4), apoint6 As New Point(x5, y5)
            Dim apoint7 As New Point(x6, y6), apoint8 As New Point(bx, by)
            Dim apoints() As Point = {apoint1, apoint2, apoint3, apoint4, apoint5, apoint6, apoint7, apoint8}
            ' DrawCurve draws a cardinal spline through every point. A tension of 0.2 keeps it
            ' close to straight segments between them, so the bend comes from the control points.
            ' The curve is drawn after the label and can cover it.
            g4.DrawCurve(npen, apoints, 0.2F)
        End If
        G4Senatai = result
    End Function

End Class
