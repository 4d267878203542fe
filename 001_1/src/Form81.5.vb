' Draws measurement arcs: each routine bows a smooth curve from a start point to an end point on
' one side of the straight chord and writes a length label near its middle. senho3 draws a solid
' curve with pen1b. Its label is either the given text or the pixel length divided by a scale.
' Senatai draws a dashed curve with npen and can skip all drawing when write is False. It picks a
' label format with modori (plain text with a drawn radical sign, a rounded scaled number, or a
' stacked fraction) and returns a length. Both use the form's shared g, fnt1, fntcc and pens,
' which must exist before either is called.
Partial Public Class Form81
    Inherits Form


    Sub senho3(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean)
        '始点ax,ay 終点bx,by 表示する長さbai で実数ならばずれる
        '点線の線分
        Dim mh As Single
        ' mh is the chord's direction in degrees; every control point below is turned from this
        ' angle.
        mh = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim p1x, p1y, p2x, p2y, p3x, p3y, p4x, p4y, p5x, p5y, p6x, p6y, p7x, p7y, p8x, p8y, shx, shy As Integer
        Dim p As Single
        Dim lp As Single
        Dim sho As String
        Dim sho0 As String

        ' Chord length in pixels; storing the Double in an Integer rounds it to the nearest whole
        ' number, ties to even.
        Dim len As Integer = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        '点線の長さ
        Dim le3 As Integer = len / 7
        ' Control points sit at 1/7, 2/7 and 3/7 of the chord from each end; len=700 gives
        ' le3=100, le2=200 and le=300, each rounded when stored.
        Dim le2 As Integer = len * 2 / 7
        Dim le As Integer = len * 3 / 7  'int
        ' p is the bow angle atan2(80, len) in degrees; len=700 gives about 6.5°, putting p3 about
        ' 34 px off the chord at 300 px along it, and shorter chords give larger angles.
        p = Math.Abs(Math.Atan2(8 * 10, len) * 180 / Math.PI)
        ' lp uses 110 instead of 80, so p7 and p8 sit farther out than the curve; with len=700, lp
        ' is about 8.9° and p7 lands about 47 px off the chord, where the label is anchored.
        lp = Math.Abs(Math.Atan2(11 * 10, len) * 180 / Math.PI)

        ' syurui 1 turns the points toward increasing angle from the start and the matching way
        ' back from the end, bowing the curve to one side; any other value mirrors it to the other
        ' side.
        If syurui = 1 Then
            ' The factors 1.3 and 1.2 near the ends make the curve leave each endpoint more
            ' steeply than it runs in the middle.
            p1x = ax + le3 * Math.Cos((mh + p * 1.3) / 180 * Math.PI) '100*1.3
            p1y = ay + le3 * Math.Sin((mh + p * 1.3) / 180 * Math.PI)
            p2x = ax + le2 * Math.Cos((mh + p * 1.2) / 180 * Math.PI) '100*1.2
            p2y = ay + le2 * Math.Sin((mh + p * 1.2) / 180 * Math.PI)
            p3x = ax + le * Math.Cos((mh + p) / 180 * Math.PI)
            p3y = ay + le * Math.Sin((mh + p) / 180 * Math.PI)
            ' Points 4 to 6 are measured back from the end point (180+mh), with the angle sign
            ' flipped so they fall on the same side as points 1 to 3.
            p4x = bx + le * Math.Cos((180 + mh - p) / 180 * Math.PI)
            p4y = by + le * Math.Sin((180 + mh - p) / 180 * Math.PI)
            p5x = bx + le2 * Math.Cos((180 + mh - p * 1.2) / 180 * Math.PI)
            p5y = by + le2 * Math.Sin((180 + mh - p * 1.2) / 180 * Math.PI)
            p6x = bx + le3 * Math.Cos((180 + mh - p * 1.3) / 180 * Math.PI)
            p6y = by + le3 * Math.Sin((180 + mh - p * 1.3) / 180 * Math.PI)
            p7x = ax + le * Math.Cos((mh + lp) / 180 * Math.PI)
            p7y = ay + le * Math.Sin((mh + lp) / 180 * Math.PI)
            p8x = bx + le * Math.Cos((180 + mh - lp) / 180 * Math.PI)
            p8y = by + le * Math.Sin((180 + mh - lp) / 180 * Math.PI)
        Else '2
            p1x = ax + le3 * Math.Cos((mh - p * 1.3) / 180 * Math.PI)
            p1y = ay + le3 * Math.Sin((mh - p * 1.3) / 180 * Math.PI)
            p2x = ax + le2 * Math.Cos((mh - p * 1.2) / 180 * Math.PI)
            p2y = ay + le2 * Math.Sin((mh - p * 1.2) / 180 * Math.PI)
            p3x = ax + le * Math.Cos((mh - p) / 180 * Math.PI)
            p3y = ay + le * Math.Sin((mh - p) / 180 * Math.PI)
            p4x = bx + le * Math.Cos((180 + mh + p) / 180 * Math.PI)
            p4y = by + le * Math.Sin((180 + mh + p) / 180 * Math.PI)
            p5x = bx + le2 * Math.Cos((180 + mh + p * 1.2) / 180 * Math.PI)
            p5y = by + le2 * Math.Sin((180 + mh + p * 1.2) / 180 * Math.PI)
            p6x = bx + le3 * Math.Cos((180 + mh + p * 1.3) / 180 * Math.PI)
            p6y = by + le3 * Math.Sin((180 + mh + p * 1.3) / 180 * Math.PI)
            p7x = ax + le * Math.Cos((mh - lp) / 180 * Math.PI)
            p7y = ay + le * Math.Sin((mh - lp) / 180 * Math.PI)
            p8x = bx + le * Math.Cos((180 + mh + lp) / 180 * Math.PI)
            p8y = by + le * Math.Sin((180 + mh + lp) / 180 * Math.PI)
        End If
        ' The label anchor is the midpoint of p7 and p8; for a horizontal 700 px chord it is 350
        ' px along and 47 px off the chord.
        shy = (p7y + p8y) / 2
        shx = (p7x + p8x) / 2
        sho = ""
        ' bai of zero or less means the given text sh is written; otherwise the label is the chord
        ' length divided by bai, rounded.
        If bai <= 0 Then
            sho0 = sh
            If sen = True Then sho = "cm"
            sho0 = sho0 + sho
            ' Centres the text at about 15 px per character and lifts it 12 px; "10cm" shifts left
            ' by 30 px.
            shx = shx - Math.Round(sho0.Length / 2 * 15)
            shy = shy - 12
            ' The string comparison picks labels that sort between "a" and "{", such as a
            ' lowercase letter name; these use fntcc and are raised 8 px more.
            If sho0 >= "a" And sho0 < "{" Then
                g.DrawString(sho0, fntcc, Brushes.Black, shx, shy - 8)
            Else
                g.DrawString(sho0, fnt1, Brushes.Black, shx, shy)
            End If
        Else
            '文字を書く
            sho0 = Math.Round(len / bai).ToString
            If sen = True Then sho = "cm"
            sho0 = sho0 + sho
            shx = shx - Math.Round(sho0.Length / 2 * 15)
            shy = shy - 12
            ' Numeric labels such as "10cm" sort below "a" and take fnt1.
            If sho0 >= "a" And sho0 < "{" Then
                g.DrawString(sho0, fntcc, Brushes.Black, shx, shy - 8)
            Else
                g.DrawString(sho0, fnt1, Brushes.Black, shx, shy)
            End If
        End If

        '線を書く
        Dim strVertices() As Point = {New Point(ax, ay), New Point(p1x, p1y), New Point(p2x, p2y), New Point(p3x, p3y),
                                      New Point(p4x, p4y), New Point(p5x, p5y), New Point(p6x, p6y), New Point(bx, by)}
        ' Start point, six control points and end point go through a cardinal spline with tension
        ' 0.2, which stays close to the straight segments between points while rounding the
        ' corners.
        g.DrawCurve(pen1b, strVertices, 0.2F)
    End Sub
    ''' <summary>
    ''' Returns kekka: the scaled length for modori 0 and 1, the rounded pixel length for 2 and 3,
    ''' and 0 for any other modori. With write False nothing is drawn but the result is still
    ''' computed.
    ''' </summary>
    Function Senatai(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer
        '始点ax,ay 終点bx,by 表示する長さbai で実数ならばずれる
        '点線の線分
        Dim mh As Single
        Dim p1x, p1y, p2x, p2y, p3x, p3y, p4x, p4y, p5x, p5y, p6x, p6y, p7x, p7y, p8x, p8y, shx, shy As Integer
        Dim p As Single
        Dim lp As Single
        Dim sho As String
        Dim sho1 As String
        Dim sho0 As String
        Dim bunsi As String
        Dim len1 As Integer
        Dim s1x As Integer
        Dim len2 As Integer
        Dim bk As Integer
        Dim bz As Integer
        Dim len3 As Integer
        Dim len4 As Integer
        Dim len5 As Integer
        Dim shy1 As Integer
        Dim p7 As Integer
        Dim p8 As Integer
        Dim p9 As Integer
        Dim kekka As Integer
        ' s2 is the chord midpoint, used below to keep the label off the line.
        Dim s2x As Integer = (ax + bx) / 2
        Dim s2y As Integer = (ay + by) / 2
        ' The shared npen gets a 4-on/4-off dash pattern on every call, even when write is False.
        npen.DashPattern = New Single() {4, 4, 4, 4}
        mh = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim len As Integer = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        '点線の長さ
        Dim le3 As Integer = len / 7
        Dim le2 As Integer = len * 2 / 7
        Dim le As Integer = len * 3 / 7  'int

        p = Math.Abs(Math.Atan2(8 * 10, len) * 180 / Math.PI)
        lp = Math.Abs(Math.Atan2(11 * 10, len) * 180 / Math.PI)

        If syurui = 1 Then
            ' Same construction as senho3 except the end factors are 1.5, so the dashed curve bows
            ' more sharply at its endpoints.
            p1x = ax + le3 * Math.Cos((mh + p * 1.5) / 180 * Math.PI)
            p1y = ay + le3 * Math.Sin((mh + p * 1.5) / 180 * Math.PI)
            p2x = ax + le2 * Math.Cos((mh + p * 1.2) / 180 * Math.PI) '100*1.2
            p2y = ay + le2 * Math.Sin((mh + p * 1.2) / 180 * Math.PI)
            p3x = ax + le * Math.Cos((mh + p) / 180 * Math.PI)
            p3y = ay + le * Math.Sin((mh + p) / 180 * Math.PI)
            p4x = bx + le * Math.Cos((180 + mh - p) / 180 * Math.PI)
            p4y = by + le * Math.Sin((180 + mh - p) / 180 * Math.PI)
            p5x = bx + le2 * Math.Cos((180 + mh - p * 1.2) / 180 * Math.PI)
            p5y = by + le2 * Math.Sin((180 + mh - p * 1.2) / 180 * Math.PI)
            p6x = bx + le3 * Math.Cos((180 + mh - p * 1.5) / 180 * Math.PI)
            p6y = by + le3 * Math.Sin((180 + mh - p * 1.5) / 180 * Math.PI)
            p7x = ax + le * Math.Cos((mh + lp) / 180 * Math.PI)
            p7y = ay + le * Math.Sin((mh + lp) / 180 * Math.PI)
            p8x = bx + le * Math.Cos((180 + mh - lp) / 180 * Math.PI)
            p8y = by + le * Math.Sin((180 + mh - lp) / 180 * Math.PI)
        Else '2
            p1x = ax + le3 * Math.Cos((mh - p * 1.5) / 180 * Math.PI)
            p1y = ay + le3 * Math.Sin((mh - p * 1.5) / 180 * Math.PI)
            p2x = ax + le2 * Math.Cos((mh - p * 1.2) / 180 * Math.PI)
            p2y = ay + le2 * Math.Sin((mh - p * 1.2) / 180 * Math.PI)
            p3x = ax + le * Math.Cos((mh - p) / 180 * Math.PI)
            p3y = ay + le * Math.Sin((mh - p) / 180 * Math.PI)
            p4x = bx + le * Math.Cos((180 + mh + p) / 180 * Math.PI)
            p4y = by + le * Math.Sin((180 + mh + p) / 180 * Math.PI)
            p5x = bx + le2 * Math.Cos((180 + mh + p * 1.2) / 180 * Math.PI)
            p5y = by + le2 * Math.Sin((180 + mh + p * 1.2) / 180 * Math.PI)
            p6x = bx + le3 * Math.Cos((180 + mh + p * 1.5) / 180 * Math.PI)
            p6y = by + le3 * Math.Sin((180 + mh + p * 1.5) / 180 * Math.PI)
            p7x = ax + le * Math.Cos((mh - lp) / 180 * Math.PI)
            p7y = ay + le * Math.Sin((mh - lp) / 180 * Math.PI)
            p8x = bx + le * Math.Cos((180 + mh + lp) / 180 * Math.PI)
            p8y = by + le * Math.Sin((180 + mh + lp) / 180 * Math.PI)
        End If
        shy = (p7y + p8y) / 2
        shx = (p7x + p8x) / 2
        '式の座標が線と重なる場合式の座標を移動。距離はあらかじめ決めておいた測定距離
        If (shy - s2y) ^ 2 + (shx - s2x) ^ 2 < 1000 Then
            shx = (shx - s2x) * 1.8 + s2x
        End If

        ' syurui 1 moves the anchor 10 px left, any other value 10 px right.
        If syurui = 1 Then
            shx = shx - 10
        Else
            shx = shx + 10
        End If
        sho = ""
        ' modori picks the label format and the return value; a value outside 0 to 3 draws no
        ' label and leaves kekka at 0, though the curve is still drawn when write is True.
        Select Case modori
            Case 0 '長さを求める
                sho0 = sh
                If sen = True Then sho = "cm"
                sho1 = sho0 + sho
                ' s1x is half the estimated width of text plus unit at 15 px per character, used
                ' to centre the label on shx.
                s1x = Math.Round(sho1.Length / 2 * 15)
                If write = True Then
                    ' Letter names are moved 20 px right for syurui 1 or 20 px left otherwise,
                    ' reversing the earlier 10 px nudge, then drawn in fntcc with the unit after
                    ' them.
                    If sho0 >= "a" And sho0 < "{" Then
                        If syurui = 1 Then
                            shx = shx + 20
                        Else
                            shx = shx - 20
                        End If
                        g.DrawString(sho0, fntcc, Brushes.Black, shx - s1x, shy - 8 - 10)
                        g.DrawString(sho, fnt1, Brushes.Black, shx - s1x + sho0.Length * 15 + 2, shy - 12)
                    Else
                        sho0 = sh

                        ' Other text is drawn one character at a time, 14 px apart, so a "√" can
                        ' be placed on its own: it takes 19 px, and len2 records where its
                        ' radicand starts.
                        len1 = shx - s1x
                        len2 = 0
                        len3 = 0
                        len4 = sho0.Length
                        For bk = 1 To len4
                            If Microsoft.VisualBasic.Left(sho0, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, len1, shy - 12)
                                len1 = len1 + 14 + 5  'len1=len1+文字数*7
                                len2 = len1
                            Else
                                g.DrawString(Microsoft.VisualBasic.Left(sho0, 1), fnt1, Brushes.Black, len1, shy - 12)
                                len1 = len1 + 14   'len1=len1+文字数*7
                            End If
                            ' Dropping the first character on each pass makes Left(sho0, 1) walk
                            ' through the string; the loop count comes from the length taken
                            ' before the loop.
                            sho0 = sho0.Substring(1)
                        Next
                        ' The overline runs from just after "√" to 7 px past the last character,
                        ' so it covers everything after the sign; "2√3" starting at x=100 puts "3"
                        ' at 133 and the line from 133 to 154, with the unit at 152.
                        len3 = len1 + 7
                        ' len2 stays 0 when there is no "√", so no overline is drawn.
                        If len2 <> 0 Then
                            g.DrawLine(pen2b, len2, shy - 12 + 2, len3, shy - 12 + 1)
                        End If
                        g.DrawString(sho, fnt1, Brushes.Black, len1 + 5, shy - 12)
                    End If
                End If
                ' Scaled length rounded by CInt (ties to even); bai must not be 0, since CInt of
                ' an infinite or NaN quotient throws OverflowException.
                kekka = CInt(len / bai)
            Case 1 '○を測定
                ' The label is the rounded scaled length; len=700 and bai=70 give "10".
                sho0 = Math.Round(len / bai).ToString
                If sen = True Then sho = "cm"
                sho1 = sho0 + sho
                s1x = Math.Round(sho1.Length / 2 * 15)
                If write = True Then
                    If syurui = 1 Then
                        shx = shx + 20
                    Else
                        shx = shx - 20
                    End If
                    If sho0 >= "a" And sho0 < "{" Then
                        g.DrawString(sho0, fntcc, Brushes.Black, shx - s1x, shy - 8 - 10)
                        g.DrawString(sho, fnt1, Brushes.Black, shx - s1x + sho0.Length * 15 + 2, shy - 12)
                    Else
                        ' The unit follows the number at 15 px per digit.
                        g.DrawString(sho0, fnt1, Brushes.Black, shx - s1x, shy - 12)
                        g.DrawString(sho, fnt1, Brushes.Black, shx - s1x + sho0.Length * 15, shy - 12)
                    End If
                End If
                kekka = CInt(len / bai)
            Case 2 'a/b
                sho0 = sh
                If sen = True Then sho = "cm"
                sho1 = sho0 + sho
                s1x = Math.Round(sho1.Length / 2 * 15)
                If write = True Then
                    ' A leading "#" marks a fraction written as "#numerator/denominator#"; the
                    ' text must contain "/" and a later "#", otherwise IndexOf returns -1 and Left
                    ' throws.
                    If Microsoft.VisualBasic.Left(sho0, 1) = "#" Then
                        sho0 = sh
                        len1 = shx - s1x
                        ' shy1 is 9 px above the anchor; the numerator is drawn just above it and
                        ' the denominator below.
                        shy1 = shy - 20 + 11
                        ' The padding added after each cut is spacing only; bunsi is read up to
                        ' "/" and sho1 up to the closing "#", so "#3/4#" gives bunsi "3" and sho1
                        ' "4".
                        sho0 = sho0.Remove(0, 1) + " "
                        bz = sho0.IndexOf("/")
                        bunsi = Microsoft.VisualBasic.Left(sho0, bz)
                        sho0 = sho0.Remove(0, bz + 1) + "   　  "
                        bz = sho0.IndexOf("#")
                        sho1 = Microsoft.VisualBasic.Left(sho0, bz)
                        sho0 = sho0.Remove(0, bz) + "    　 "
                        ' A zero numerator is drawn as a lone "0", and a denominator of "1" as the
                        ' numerator alone at 15 px per character; len4 and p7 stay 0 there, so the
                        ' unit follows directly.
                        If bunsi = "0" Then
                            g.DrawString("0", fnt1, Brushes.Black, len1 + len2, shy1)
                            len2 = len2 + 15
                            len3 = len3 + 1
                        Else
                            If sho1 = "1" Then
                                g.DrawString(bunsi, fnt1, Brushes.Black, len1 + len2, shy1)
                                len2 = len2 + bunsi.Length * 15
                                len3 = len3 + bunsi.ToString.Length
                            Else
                                ' A shorter numerator is shifted right 7 px per missing character
                                ' to sit over the wider denominator, and the bar spans 13 px per
                                ' denominator character plus 12; "3/12" gives bk=7 and a bar 33 px
                                ' long.
                                If bunsi.ToString.Length < sho1.ToString.Length Then
                                    bk = (sho1.ToString.Length - bunsi.ToString.Length) * 7
                                    g.DrawString(bunsi.ToString, fnt1, Brushes.Black, len1 + len2 + 5 + bk, shy1 - 13)
                                    '分母
                                    g.DrawString(sho1.ToString, fnt1, Brushes.Black, len1 + len2 + 5, 23 + shy1 - 12)
                                    '分母の長さを求める
                                    len4 = sho1.ToString.Length * 13 + 5
                                    '線を書く
                                    g.DrawLine(pen2b, len1 + len2 + 5, 25 + shy1 - 12, len1 + len2 + len4 + 7, 25 + shy1 - 12)
                                    len3 = len3 + sho1.ToString.Length + 1
                                Else
                                    ' Otherwise the numerator is the wider part: it is drawn
                                    ' character by character so a "√" can get its own overline,
                                    ' and the denominator is centred under it by bk.
                                    bk = (bunsi.ToString.Length - sho1.ToString.Length) * 7
                                    len5 = len1 + len2 + 5
                                    p7 = 0
                                    p8 = 0
                                    p9 = 0
                                    bz = 0
                                    For moji As Integer = 0 To bunsi.Length - 1
                                        ' A "√" widens the layout: p8 marks where its overline
                                        ' starts, p7 adds 6 px to the bar and bz shifts the
                                        ' denominator 2 px right.
                                        If bunsi.Substring(moji, 1) = "√" Then
                                            g.DrawString("√", fnt1, Brushes.Black, len5, shy1 - 12)
                                            p8 = len5 + 15 + 5
                                            len5 = len5 + 15 + 2
                                            p7 = 6
                                            bz = 2
                                        Else
                                            g.DrawString(bunsi.Substring(moji, 1), fnt1, Brushes.Black, len5, shy1 - 13)
                                            len5 = len5 + 14
                                        End If
                                    Next
                                    ' The overline is drawn only when a "√" was seen, from p8 to 5
                                    ' px past the last numerator character.
                                    If p7 = 6 Then
                                        p9 = len5 + 5
                                        g.DrawLine(pen2b, p8, shy1 - 10, p9, shy1 - 10)
                                    End If
                                    '分母
                                    g.DrawString(sho1.ToString, fnt1, Brushes.Black, len1 + len2 + 5 + bk + bz, 23 + shy1 - 12)
                                    '分母の長さを求める
                                    len4 = bunsi.ToString.Length * 13 + 5
                                    '線を書く
                                    g.DrawLine(pen2b, len1 + len2 + 5, 25 + shy1 - 12, len1 + len2 + len4 + 7 + p7, 25 + shy1 - 12)
                                End If
                            End If
                        End If
                        ' The unit goes 5 px past the bar's right end, using len4 and p7 from
                        ' whichever layout ran.
                        If sen = True Then
                            g.DrawString(sho, fnt1, Brushes.Black, len1 + len2 + len4 + 7 + p7 + 5, shy - 12)
                        End If

                    Else
                        ' Text without "#" gets the same letter and radical handling as modori 0,
                        ' except letter names move a net 10 px here.
                        If sho0 >= "a" And sho0 < "{" Then
                            If syurui = 1 Then
                                shx = shx + 20 - 10
                            Else
                                shx = shx - 20 + 10
                            End If
                            g.DrawString(sho0, fntcc, Brushes.Black, shx - s1x, shy - 8 - 10)
                            g.DrawString(sho, fnt1, Brushes.Black, shx - s1x + sho0.Length * 15 + 2, shy - 12)
                        Else
                            sho0 = sh
                            len1 = shx - s1x
                            len2 = 0
                            len3 = 0
                            len4 = sho0.Length
                            For bk = 1 To len4
                                If Microsoft.VisualBasic.Left(sho0, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, len1, shy - 12)
                                    len1 = len1 + 14 + 5  'len1=len1+文字数*7
                                    len2 = len1
                                Else
                                    g.DrawString(Microsoft.VisualBasic.Left(sho0, 1), fnt1, Brushes.Black, len1, shy - 12)
                                    len1 = len1 + 14   'len1=len1+文字数*7
                                End If
                                sho0 = sho0.Substring(1)
                            Next
                            len3 = len1 + 7
                            If len2 <> 0 Then
                                g.DrawLine(pen2b, len2, shy - 12 + 2, len3, shy - 12 + 1)
                            End If
                            If sen = True Then
                                g.DrawString(sho, fnt1, Brushes.Black, len1 + 5, shy - 12)
                            End If
                        End If
                    End If
                End If
                ' Unlike modori 0 and 1, the return value is the unscaled pixel length.
                kekka = Math.Round(len)
            Case 3 '分数長さを求める
                ' Draws the rounded scaled length like modori 1 but without the extra 20 px shift.
                sho0 = Math.Round(len / bai).ToString
                If sen = True Then sho = "cm"
                sho1 = sho0 + sho
                s1x = Math.Round(sho1.Length / 2 * 15)
                If write = True Then
                    If sho0 >= "a" And sho0 < "{" Then
                        g.DrawString(sho0, fntcc, Brushes.Black, shx - s1x, shy - 8 - 10)
                        g.DrawString(sho, fnt1, Brushes.Black, shx - s1x + sho0.Length * 15 + 2, shy - 12)
                    Else
                        g.DrawString(sho0, fnt1, Brushes.Black, shx - s1x, shy - 12)
                        g.DrawString(sho, fnt1, Brushes.Black, shx - s1x + sho0.Length * 15, shy - 12)
                    End If
                End If
                ' Returns the pixel length, not the scaled one.
                kekka = Math.Round(len)

        End Select

        '測定の線を書く
        If write = True Then
            '線を書く
            Dim strVertices() As Point = {New Point(ax, ay), New Point(p1x, p1y), New Point(p2x, p2y), New Point(p3x, p3y),
                                          New Point(p4x, p4y), New Point(p5x, p5y), New Point(p6x, p6y), New Point(bx, by)}
            ' The dashed curve uses the same eight-point spline and tension as senho3 and is drawn
            ' after the label.
            g.DrawCurve(npen, strVertices, 0.2F)
        End If
        Return kekka
    End Function

End Class
