' Draws a bowed dimension arc between two screen points A and B, with a length label beside it, on
' the form's shared Graphics object g. Both routines measure the chord from A to B and build eight
' points that leave A and B at angles tilted off the chord. They pass these points to DrawCurve,
' so the arc bows to the side chosen by syurui. The label is centred on two further points that
' are tilted more steeply, which puts it outside the arc. senho3 draws a solid arc with a plain or
' scaled label. Senatai draws a dashed arc, offers four label modes through modori, can skip all
' drawing when write is False, and returns a length to the caller.
Option Strict On

Partial Public Class Form91
    Inherits Form

    ''' <summary>
    ''' Draws the arc with pen1b and adds a label. When bai is positive, the label is the chord
    ''' length divided by bai and rounded. When bai is zero or negative, the text sh is shown
    ''' unchanged. syurui 1 tilts the interior points one way off the chord and any other value
    ''' tilts them the other way, so the two choices bow to opposite sides. When sen is True, "cm"
    ''' is appended to the label.
    ''' </summary>
    Sub senho3(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean)
        'ラジアンの測り方をデグリーに変更
        Dim bangle As Single = CType(Math.Atan2(by - ay, bx - ax) * 180 / Math.PI, Single)
        Dim bulgeAngle, labelAngle As Single
        Dim unit As String
        Dim labelText As String
        Dim x1, x2, x3, x4, x5, x6, y1, y2 As Integer
        Dim y3, y4, y5, y6, labelX, labelY As Integer
        Dim x7, x8, y7, y8 As Integer
        Dim chordLen As Integer
        '------ スーパーの直線の寸法設定
        chordLen = CType(Math.Sqrt(Math.Pow(CDbl(ax - bx), 2) + Math.Pow(CDbl(ay - by), 2)), Integer)
        ' Each interior point sits 1/7, 2/7 or 3/7 of the chord from its end. CType rounds the
        ' Double quotient, so a 140 px chord gives 20, 40 and 60. The two 3/7 points from A and
        ' from B leave a 1/7 gap in the middle.
        Dim step1 As Integer = CType(chordLen / 7, Integer)
        Dim step2 As Integer = CType(chordLen * 2 / 7, Integer)
        Dim step3 As Integer = CType(chordLen * 3 / 7, Integer)
        ' bulgeAngle shrinks as the chord grows, which keeps the arc's height roughly steady
        ' instead of scaling with length: a 140 px chord gives about 29.7 degrees and a 700 px
        ' chord about 6.5 degrees. labelAngle uses 110 in place of 80, so for any nonzero chord it
        ' is larger and the label lands farther from the chord than the arc does.
        bulgeAngle = CSng(Math.Abs(Math.Atan2(80, chordLen) * 180 / Math.PI))
        labelAngle = CSng(Math.Abs(Math.Atan2(110, chordLen) * 180 / Math.PI))
        '------- 中心点を求める
        If syurui = 1 Then
            ' Points from A turn off the chord direction by 1.3, 1.2 and 1.0 times bulgeAngle.
            ' Points from B turn off the reverse direction (180 + bangle) by the mirrored amounts,
            ' so both halves bend to the same side and the arc is symmetric. Example with A=(0,0)
            ' and B=(140,0): x3,y3 = (52,30) and x4,y4 = (88,30).
            x1 = CType(ax + step1 * Math.Cos((bangle + bulgeAngle * 1.3) / 180 * Math.PI), Integer)
            y1 = CType(ay + step1 * Math.Sin((bangle + bulgeAngle * 1.3) / 180 * Math.PI), Integer)
            x2 = CType(ax + step2 * Math.Cos((bangle + bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            y2 = CType(ay + step2 * Math.Sin((bangle + bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            x3 = CType(ax + step3 * Math.Cos((bangle + bulgeAngle * 1) / 180 * Math.PI), Integer)
            y3 = CType(ay + step3 * Math.Sin((bangle + bulgeAngle * 1) / 180 * Math.PI), Integer)
            x4 = CType(bx + step3 * Math.Cos((180 + bangle - bulgeAngle * 1) / 180 * Math.PI), Integer)
            y4 = CType(by + step3 * Math.Sin((180 + bangle - bulgeAngle * 1) / 180 * Math.PI), Integer)
            x5 = CType(bx + step2 * Math.Cos((180 + bangle - bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            y5 = CType(by + step2 * Math.Sin((180 + bangle - bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            x6 = CType(bx + step1 * Math.Cos((180 + bangle - bulgeAngle * 1.3) / 180 * Math.PI), Integer)
            y6 = CType(by + step1 * Math.Sin((180 + bangle - bulgeAngle * 1.3) / 180 * Math.PI), Integer)
            ' The label anchors use the same 3/7 distance with labelAngle; for the example chord
            ' they are (47,37) and (93,37).
            x7 = CType(ax + step3 * Math.Cos((bangle + labelAngle * 1) / 180 * Math.PI), Integer)
            y7 = CType(ay + step3 * Math.Sin((bangle + labelAngle * 1) / 180 * Math.PI), Integer)
            x8 = CType(bx + step3 * Math.Cos((180 + bangle - labelAngle * 1) / 180 * Math.PI), Integer)
            y8 = CType(by + step3 * Math.Sin((180 + bangle - labelAngle * 1) / 180 * Math.PI), Integer)
        Else
            ' Same construction with every tilt sign reversed, so the arc bows to the other side
            ' of the chord.
            x1 = CType(ax + step1 * Math.Cos((bangle - bulgeAngle * 1.3) / 180 * Math.PI), Integer)
            y1 = CType(ay + step1 * Math.Sin((bangle - bulgeAngle * 1.3) / 180 * Math.PI), Integer)
            x2 = CType(ax + step2 * Math.Cos((bangle - bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            y2 = CType(ay + step2 * Math.Sin((bangle - bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            x3 = CType(ax + step3 * Math.Cos((bangle - bulgeAngle * 1) / 180 * Math.PI), Integer)
            y3 = CType(ay + step3 * Math.Sin((bangle - bulgeAngle * 1) / 180 * Math.PI), Integer)
            x4 = CType(bx + step3 * Math.Cos((180 + bangle + bulgeAngle * 1) / 180 * Math.PI), Integer)
            y4 = CType(by + step3 * Math.Sin((180 + bangle + bulgeAngle * 1) / 180 * Math.PI), Integer)
            x5 = CType(bx + step2 * Math.Cos((180 + bangle + bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            y5 = CType(by + step2 * Math.Sin((180 + bangle + bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            x6 = CType(bx + step1 * Math.Cos((180 + bangle + bulgeAngle * 1.3) / 180 * Math.PI), Integer)
            y6 = CType(by + step1 * Math.Sin((180 + bangle + bulgeAngle * 1.3) / 180 * Math.PI), Integer)
            x7 = CType(ax + step3 * Math.Cos((bangle - labelAngle * 1) / 180 * Math.PI), Integer)
            y7 = CType(ay + step3 * Math.Sin((bangle - labelAngle * 1) / 180 * Math.PI), Integer)
            x8 = CType(bx + step3 * Math.Cos((180 + bangle + labelAngle * 1) / 180 * Math.PI), Integer)
            y8 = CType(by + step3 * Math.Sin((180 + bangle + labelAngle * 1) / 180 * Math.PI), Integer)
        End If
        ' The label centre is the midpoint of the two anchors, (70,37) in the example, just beyond
        ' the middle of the arc at y = 30.
        labelX = CType((x7 + x8) / 2, Integer)
        labelY = CType((y7 + y8) / 2, Integer)
        unit = ""
        '文字列用
        Dim halfWidth As Integer
        ' A zero or negative bai means no scale, so sh is displayed as given.
        If bai <= 0 Then
            labelText = sh
            If sen Then
                unit = "cm"
            End If
            labelText = labelText & unit
            ' halfWidth assumes 15 px per character so the text is centred on labelX; "7cm" gives
            ' 3 / 2 * 15 = 22.5, which CType rounds to even, giving 22.
            halfWidth = CType(labelText.Length / 2 * 15, Integer)
            ' With the default binary string comparison, this test is true when the text starts
            ' with a lowercase letter a to z, because "{" is the character after "z". Such labels
            ' use fntcc and sit 8 px higher than fnt1 labels.
            If labelText >= "a" And labelText < "{" Then
                g.DrawString(labelText, fntcc, Brushes.Black, labelX - halfWidth, labelY - 20)
            Else
                g.DrawString(labelText, fnt1, Brushes.Black, labelX - halfWidth, labelY - 12)
            End If
        Else
            ' Math.Round rounds halves to even, so 130 px at bai 20 shows "6" and 150 px shows
            ' "8".
            labelText = Math.Round(chordLen / bai).ToString
            If sen Then
                unit = "cm"
            End If
            labelText = labelText & unit
            halfWidth = CType(labelText.Length / 2 * 15, Integer)
            If labelText >= "a" And labelText < "{" Then
                g.DrawString(labelText, fntcc, Brushes.Black, labelX - halfWidth, labelY - 20)
            Else
                g.DrawString(labelText, fnt1, Brushes.Black, labelX - halfWidth, labelY - 12)
            End If
        End If

        ' The eight points run in order along the arc: A, three points near A, three points near
        ' B, then B. DrawCurve traces them as one spline in this order.
        Dim ten1 As New Point(ax, ay)
        Dim ten2 As New Point(x1, y1)
        Dim ten3 As New Point(x2, y2)
        Dim ten4 As New Point(x3, y3)
        Dim ten5 As New Point(x4, y4)
        Dim ten6 As New Point(x5, y5)
        Dim ten7 As New Point(x6, y6)
        Dim ten8 As New Point(bx, by)
        Dim p() As Point = {ten1, ten2, ten3, ten4, ten5, ten6, ten7, ten8}
        ' A tension of 0.2 keeps the cardinal spline close to straight segments between the
        ' points, giving a gently rounded polyline.
        g.DrawCurve(pen1b, p, 0.2F)
    End Sub
    ''' <summary>
    ''' Uses the same arc geometry as senho3, but with a 1.5 tilt at the ends, a dashed pen and a
    ''' return value. modori picks the label: 0 shows sh, 1 shows the rounded chordLen / bai, 2
    ''' shows sh with fraction and root layout, and 3 shows the scaled value without the side shift.
    ''' Modes 0 and 1 return the chord length divided by bai, and modes 2 and 3 return the pixel
    ''' length. Any other modori returns 0 and draws no label. With write False nothing is drawn,
    ''' but the result is still computed.
    ''' </summary>
    Function Senatai(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, syurui As Integer, sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer
        '    ラジアンの測り方をデグリーに変更 
        Dim bangle, bulgeAngle, labelAngle As Single
        Dim unit, labelText, labelUnit As String
        Dim x1, x2, x3, x4, x5, x6, y1, y2, y3, y4, y5, y6, labelX As Integer
        Dim x7, x8, y7, y8, chordLen, step1, step2, step3 As Integer
        Dim xcenter, ycenter, labelY, halfWidth As Integer
        ' Chord midpoint.
        xcenter = CType((ax + bx) / 2, Integer)
        ycenter = CType((ay + by) / 2, Integer)
        ' npen is a form-level pen, so this 4-on, 4-off dash stays set on it after the call, even
        ' when write is False.
        npen.DashPattern = {4.0F, 4.0F, 4.0F, 4.0F}
        bangle = CType(Math.Atan2(by - ay, bx - ax) * 180 / Math.PI, Single)
        chordLen = CType(Math.Sqrt(Math.Pow(CDbl(ax - bx), 2) + Math.Pow(CDbl(ay - by), 2)), Integer)
        step1 = CType(chordLen / 7, Integer)
        step2 = CType(chordLen * 2 / 7, Integer)
        step3 = CType(chordLen * 3 / 7, Integer)
        bulgeAngle = CSng(Math.Abs(Math.Atan2(80, chordLen) * 180 / Math.PI))
        labelAngle = CSng(Math.Abs(Math.Atan2(110, chordLen) * 180 / Math.PI))
        If syurui = 1 Then
            ' Same spacing as senho3, but the points nearest A and B tilt by 1.5 times bulgeAngle
            ' instead of 1.3, so the dashed arc leaves its ends more steeply.
            x1 = CType(ax + step1 * Math.Cos((bangle + bulgeAngle * 1.5) / 180 * Math.PI), Integer)
            y1 = CType(ay + step1 * Math.Sin((bangle + bulgeAngle * 1.5) / 180 * Math.PI), Integer)
            x2 = CType(ax + step2 * Math.Cos((bangle + bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            y2 = CType(ay + step2 * Math.Sin((bangle + bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            x3 = CType(ax + step3 * Math.Cos((bangle + bulgeAngle * 1) / 180 * Math.PI), Integer)
            y3 = CType(ay + step3 * Math.Sin((bangle + bulgeAngle * 1) / 180 * Math.PI), Integer)
            x4 = CType(bx + step3 * Math.Cos((180 + bangle - bulgeAngle * 1) / 180 * Math.PI), Integer)
            y4 = CType(by + step3 * Math.Sin((180 + bangle - bulgeAngle * 1) / 180 * Math.PI), Integer)
            x5 = CType(bx + step2 * Math.Cos((180 + bangle - bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            y5 = CType(by + step2 * Math.Sin((180 + bangle - bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            x6 = CType(bx + step1 * Math.Cos((180 + bangle - bulgeAngle * 1.5) / 180 * Math.PI), Integer)
            y6 = CType(by + step1 * Math.Sin((180 + bangle - bulgeAngle * 1.5) / 180 * Math.PI), Integer)
            x7 = CType(ax + step3 * Math.Cos((bangle + labelAngle * 1) / 180 * Math.PI), Integer)
            y7 = CType(ay + step3 * Math.Sin((bangle + labelAngle * 1) / 180 * Math.PI), Integer)
            x8 = CType(bx + step3 * Math.Cos((180 + bangle - labelAngle * 1) / 180 * Math.PI), Integer)
            y8 = CType(by + step3 * Math.Sin((180 + bangle - labelAngle * 1) / 180 * Math.PI), Integer)
        Else
            ' Mirror case: every tilt flips sign so the arc bows to the other side.
            x1 = CType(ax + step1 * Math.Cos((bangle - bulgeAngle * 1.5) / 180 * Math.PI), Integer)
            y1 = CType(ay + step1 * Math.Sin((bangle - bulgeAngle * 1.5) / 180 * Math.PI), Integer)
            x2 = CType(ax + step2 * Math.Cos((bangle - bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            y2 = CType(ay + step2 * Math.Sin((bangle - bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            x3 = CType(ax + step3 * Math.Cos((bangle - bulgeAngle * 1) / 180 * Math.PI), Integer)
            y3 = CType(ay + step3 * Math.Sin((bangle - bulgeAngle * 1) / 180 * Math.PI), Integer)
            x4 = CType(bx + step3 * Math.Cos((180 + bangle + bulgeAngle * 1) / 180 * Math.PI), Integer)
            y4 = CType(by + step3 * Math.Sin((180 + bangle + bulgeAngle * 1) / 180 * Math.PI), Integer)
            x5 = CType(bx + step2 * Math.Cos((180 + bangle + bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            y5 = CType(by + step2 * Math.Sin((180 + bangle + bulgeAngle * 1.2) / 180 * Math.PI), Integer)
            x6 = CType(bx + step1 * Math.Cos((180 + bangle + bulgeAngle * 1.5) / 180 * Math.PI), Integer)
            y6 = CType(by + step1 * Math.Sin((180 + bangle + bulgeAngle * 1.5) / 180 * Math.PI), Integer)
            x7 = CType(ax + step3 * Math.Cos((bangle - labelAngle * 1) / 180 * Math.PI), Integer)
            y7 = CType(ay + step3 * Math.Sin((bangle - labelAngle * 1) / 180 * Math.PI), Integer)
            x8 = CType(bx + step3 * Math.Cos((180 + bangle + labelAngle * 1) / 180 * Math.PI), Integer)
            y8 = CType(by + step3 * Math.Sin((180 + bangle + labelAngle * 1) / 180 * Math.PI), Integer)
        End If
        labelX = CType((x7 + x8) / 2, Integer)
        labelY = CType((y7 + y8) / 2, Integer)
        ' When the label point lies within about 31.6 px of the chord midpoint (squared distance
        ' under 1000), only its x offset from the midpoint is stretched by 1.8. For A=(0,0) and
        ' B=(0,70) with syurui 1, the label lands at (-25,35), a squared distance of 625 from
        ' (0,35), and moves to x = -45. For a horizontal chord the x offset is near zero, so this
        ' step changes little.
        If Math.Pow(CDbl(labelX - xcenter), 2) + Math.Pow(CDbl(labelY - ycenter), 2) < 1000 Then
            labelX = CType((labelX - xcenter) * 1.8 + xcenter, Integer)
        End If
        ' syurui 1 moves the label 10 px left and other values move it 10 px right. The lowercase
        ' path of mode 0 and every drawn mode 1 label later move it 20 px back. The lowercase path
        ' of mode 2 moves it 10 px back, and mode 3 keeps this shift.
        If syurui = 1 Then
            labelX = labelX - 10
        Else
            labelX = labelX + 10
        End If
        unit = ""
        Dim textX, rootStart, rootEnd, fracY As Integer
        Dim result As Integer
        ' result keeps its default of 0 for any modori not listed.
        Select Case modori
            Case 0 '' 基本（セット取得するため）
                labelText = sh
                If sen Then
                    unit = "cm"
                End If
                labelUnit = labelText & unit
                ' Half the width of label plus unit at 15 px per character.
                halfWidth = CType(labelUnit.Length / 2 * 15, Integer)
                If write = True Then
                    ' sh and labelText are equal here, so this is the same lowercase-initial test
                    ' as in senho3. Such text is drawn in fntcc 6 px higher than fnt1 text, and
                    ' the unit follows at 15 px per character plus 2.
                    If sh >= "a" And labelText < "{" Then
                        If syurui = 1 Then
                            labelX = labelX + 20
                        Else
                            labelX = labelX - 20
                        End If
                        g.DrawString(labelText, fntcc, Brushes.Black, labelX - halfWidth, labelY - 18)
                        g.DrawString(unit, fnt1, Brushes.Black, CType(labelX - halfWidth + (labelText.Length) * 15 + 2, Single), labelY - 12)
                    Else
                        ' Other text is laid out one character at a time, 14 px apart, so that a
                        ' "√" can get 5 px of extra room and a bar over what follows it.
                        labelText = sh
                        textX = labelX - halfWidth
                        rootStart = 0
                        rootEnd = 0
                        ' The For bound is read once at the start. The loop therefore runs once
                        ' per original character while labelText loses its first character on each
                        ' pass, and Left always takes the next character.
                        For i As Integer = 1 To labelText.Length
                            If Microsoft.VisualBasic.Left(labelText, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, textX, labelY - 12)
                                textX = textX + 14 + 5
                                ' rootStart records where the radicand begins; when there is more
                                ' than one "√", the last one wins.
                                rootStart = textX
                            Else
                                g.DrawString(Microsoft.VisualBasic.Left(labelText, 1), fnt1, Brushes.Black, textX, labelY - 12)
                                textX = textX + 14
                            End If

                            labelText = labelText.Substring(1)
                        Next
                        ' The bar runs from the radicand start to 7 px past the last character;
                        ' without a "√", rootStart stays 0 and the bar is skipped.
                        rootEnd = textX + 7
                        If rootStart <> 0 Then
                            g.DrawLine(pen2b, rootStart, labelY - 12 + 2, rootEnd, labelY - 12 + 1)
                        End If
                        g.DrawString(unit, fnt1, Brushes.Black, textX + 5, labelY - 12)
                    End If
                End If
                ' Example: a 140 px chord with bai 20 returns 7. This is a Double division, so bai
                ' 0 gives infinity or NaN, which CType cannot turn into an Integer; modes 0 and 1
                ' need a nonzero bai.
                result = CType(chordLen / bai, Integer)
            Case 1 '' 個数
                labelText = Math.Round(chordLen / bai).ToString
                If sen Then
                    unit = "cm"
                End If
                labelUnit = labelText & unit
                halfWidth = CType(labelUnit.Length / 2 * 15, Integer)
                If write = True Then
                    ' Every drawn mode 1 label moves 20 px against the earlier 10 px syurui shift,
                    ' ending 10 px on the other side of the anchor.
                    If syurui = 1 Then
                        labelX = labelX + 20
                    Else
                        labelX = labelX - 20
                    End If
                    If labelText >= "a" And labelText < "{" Then
                        g.DrawString(labelText, fntcc, Brushes.Black, labelX - halfWidth, labelY - 18)
                        g.DrawString(unit, fnt1, Brushes.Black, CType(labelX - halfWidth + (labelText.Length) * 15 + 2, Single), labelY - 12)
                    Else
                        g.DrawString(labelText, fnt1, Brushes.Black, labelX - halfWidth, labelY - 12)
                        ' The unit follows the number at 15 px per character, without the 2 px gap
                        ' used after fntcc text.
                        g.DrawString(unit, fnt1, Brushes.Black, CType(labelX - halfWidth + (labelText.Length) * 15, Single), labelY - 12)
                    End If
                End If
                result = CType(chordLen / bai, Integer)
            Case 2 '完全 スーパーとその下の数値表示の調整
                labelText = sh
                If sen Then
                    unit = "cm"
                End If
                labelUnit = labelText & unit
                halfWidth = CType(labelUnit.Length / 2 * 15, Integer)
                If write = True Then
                    ' A leading "#" marks a fraction written as "#numerator/denominator#". For
                    ' "#3/4#", removing the "#" leaves "3/4# ", the text before "/" gives
                    ' numerator "3", and the text before the next "#" gives denominator "4". Both
                    ' "/" and a second "#" must be present, because IndexOf returns -1 otherwise
                    ' and Left rejects a negative length.
                    If Microsoft.VisualBasic.Left(labelText, 1) = "#" Then
                        labelText = sh
                        textX = labelX - halfWidth
                        ' fracY is labelY - 9. The numerator is drawn about 13 px above it, the
                        ' denominator 11 px below it, and the bar 13 px below it.
                        fracY = labelY - 20 + 11
                        labelText = labelText.Remove(0, 1) & " "
                        Dim 分子 As Integer = labelText.IndexOf("/")
                        Dim 分子２ As String = Microsoft.VisualBasic.Left(labelText, 分子)
                        labelText = labelText.Remove(0, 分子 + 1) & "   　  "
                        Dim 分母 As Integer = labelText.IndexOf("#")
                        Dim 分母２ As String = Microsoft.VisualBasic.Left(labelText, 分母)
                        labelText = labelText.Remove(0, 分母) & "    　 "
                        Dim 数 As Integer
                        Dim 位置 As Integer
                        Dim 数４ As Integer
                        Dim 数５ As Integer
                        ' A zero numerator is shown as a plain "0", and a denominator of 1 shows
                        ' the bare numerator. 数 then holds the width drawn so that the unit can
                        ' follow it.
                        If 分子２ = "0" Then
                            g.DrawString("0", fnt1, Brushes.Black, textX + 数, fracY)
                            数 = 数 + 15
                            位置 = 位置 + 1
                        ElseIf 分母２ = "1" Then
                            g.DrawString(分子２, fnt1, Brushes.Black, textX + 数, fracY)
                            数 = 数 + 分子２.Length * 15
                            位置 = 位置 + 分子２.ToString.Length
                        Else
                            ' A shorter numerator is centred over the denominator by shifting it 7
                            ' px per missing character. For "#1/12#" the numerator starts at textX
                            ' + 12, the denominator at textX + 5, and the bar runs from textX + 5
                            ' to textX + 38.
                            If 分子２.ToString.Length < 分母２.ToString.Length Then
                                Dim 数２ As Integer = (分母２.ToString.Length - 分子２.ToString.Length) * 7
                                g.DrawString(分子２.ToString, fnt1, Brushes.Black, textX + 数 + 5 + 数２, fracY - 13)
                                g.DrawString(分母２.ToString, fnt1, Brushes.Black, textX + 数 + 5, 23 + fracY - 12)
                                数５ = 分母２.ToString.Length * 13 + 5
                                g.DrawLine(pen2b, textX + 数 + 5, 25 + fracY - 12, textX + 数 + 数５ + 7, 25 + fracY - 12)
                                位置 = 位置 + 分母２.ToString.Length + 1
                            Else
                                ' When the numerator is at least as long as the denominator, the
                                ' denominator shifts right by 7 px per extra numerator character.
                                ' The numerator is drawn one character at a time so that a "√" in
                                ' it can be laid out.
                                Dim 数２ As Integer = (分子２.ToString.Length - 分母２.ToString.Length) * 7
                                Dim 数３ As Integer = textX + 数 + 5
                                数４ = 0
                                Dim 判定1 As Integer = 0
                                Dim 判定2 As Integer = 0
                                Dim 判定3 As Integer = 0

                                For i As Integer = 0 To 分子２.Length - 1
                                    ' A "√" advances the pen by 17 px instead of 14 and sets the
                                    ' overline start 20 px after the sign. It also widens the bar
                                    ' by 6 px through 数４ and nudges the denominator 2 px right
                                    ' through 判定3.
                                    If 分子２.Substring(i, 1) = "√" Then
                                        g.DrawString("√", fnt1, Brushes.Black, 数３, fracY - 12)
                                        判定1 = 数３ + 15 + 5
                                        数３ = 数３ + 15 + 2
                                        数４ = 6
                                        判定3 = 2
                                    Else
                                        g.DrawString(分子２.Substring(i, 1), fnt1, Brushes.Black, 数３, fracY - 13)
                                        数３ = 数３ + 14
                                    End If
                                Next
                                ' The overline runs from just after the root sign to 5 px past the
                                ' numerator, at fracY - 10.
                                If 数４ = 6 Then
                                    判定2 = 数３ + 5
                                    g.DrawLine(pen2b, 判定1, fracY - 10, 判定2, fracY - 10)
                                End If
                                g.DrawString(分母２.ToString, fnt1, Brushes.Black, textX + 数 + 5 + 数２ + 判定3, 23 + fracY - 12)
                                数５ = 分子２.ToString.Length * 13 + 5
                                ' Example "#3/4#": 数５ = 1 * 13 + 5 = 18, so the bar runs from
                                ' textX + 5 to textX + 25 and any unit is drawn at textX + 30.
                                g.DrawLine(pen2b, textX + 数 + 5, 25 + fracY - 12, textX + 数 + 数５ + 7 + 数４, 25 + fracY - 12)
                            End If
                        End If
                        ' The unit's x adds up the widths set by whichever branch ran. In the "0"
                        ' and denominator-1 branches, 数５ and 数４ stay 0 and 数 holds the text width.
                        If sen = True Then
                            g.DrawString(unit, fnt1, Brushes.Black, textX + 数 + 数５ + 7 + 数４ + 5, labelY - 12)
                        End If
                    Else
                        ' Non-fraction text in mode 2 follows mode 0's layout, but its lowercase
                        ' path moves only 10 px back, which cancels the earlier syurui shift.
                        If sh >= "a" And labelText < "{" Then
                            If syurui = 1 Then
                                labelX = labelX + 20 - 10
                            Else
                                labelX = labelX - 20 + 10
                            End If
                            g.DrawString(labelText, fntcc, Brushes.Black, labelX - halfWidth, labelY - 18)
                            g.DrawString(unit, fnt1, Brushes.Black, CType(labelX - halfWidth + (labelText.Length) * 15 + 2, Single), labelY - 12)
                        Else
                            labelText = sh
                            textX = labelX - halfWidth
                            rootStart = 0
                            rootEnd = 0
                            For i As Integer = 1 To labelText.Length
                                If Microsoft.VisualBasic.Left(labelText, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, textX, labelY - 12)
                                    textX = textX + 14 + 5
                                    rootStart = textX
                                Else
                                    g.DrawString(Microsoft.VisualBasic.Left(labelText, 1), fnt1, Brushes.Black, textX, labelY - 12)
                                    textX = textX + 14
                                End If
                                labelText = labelText.Substring(1)
                            Next
                            rootEnd = textX + 7
                            If rootStart <> 0 Then
                                g.DrawLine(pen2b, rootStart, labelY - 12 + 2, rootEnd, labelY - 12 + 1)
                            End If
                            If sen = True Then
                                g.DrawString(unit, fnt1, Brushes.Black, textX + 5, labelY - 12)
                            End If
                        End If
                    End If
                End If
                ' chordLen is already an Integer, so this returns the pixel length unchanged. bai
                ' is not used in modori 2.
                result = CType(Math.Round(chordLen), Integer)
            Case 3
                ' Mode 3 shows the scaled value as mode 1 does, but without the 20 px
                ' counter-shift, and it returns the pixel length rather than the scaled one.
                labelText = Math.Round(chordLen / bai).ToString
                If sen Then
                    unit = "cm"
                End If
                labelUnit = labelText & unit
                halfWidth = CType(labelUnit.Length / 2 * 15, Integer)
                If write = True Then
                    If labelText >= "a" And labelText < "{" Then
                        g.DrawString(labelText, fntcc, Brushes.Black, labelX - halfWidth, labelY - 18)
                        g.DrawString(unit, fnt1, Brushes.Black, CType(labelX - halfWidth + (labelText.Length) * 15 + 2, Single), labelY - 12)
                    Else
                        g.DrawString(labelText, fnt1, Brushes.Black, labelX - halfWidth, labelY - 12)
                        g.DrawString(unit, fnt1, Brushes.Black, CType(labelX - halfWidth + (labelText.Length) * 15, Single), labelY - 12)
                    End If
                End If
                result = CType(Math.Round(chordLen), Integer)
        End Select
        ' The dashed arc is drawn after the label, so it lies over it, and only when write is
        ' True.
        If write = True Then
            Dim ten1 As New Point(ax, ay)
            Dim ten2 As New Point(x1, y1)
            Dim ten3 As New Point(x2, y2)
            Dim ten4 As New Point(x3, y3)
            Dim ten5 As New Point(x4, y4)
            Dim ten6 As New Point(x5, y5)
            Dim ten7 As New Point(x6, y6)
            Dim ten8 As New Point(bx, by)
            Dim p() As Point = {ten1, ten2, ten3, ten4, ten5, ten6, ten7, ten8}
            g.DrawCurve(npen, p, 0.2F)
        End If
        ' For modori outside 0 to 3 this is 0.
        Return result
    End Function
End Class
