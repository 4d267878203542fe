' Draws a dashed curve from point A (ax, ay) to point B (bx, by) on the form's Graphics g,
' optionally writes a label beside its middle, and returns a length. Seven points offset from the
' line AB bow the curve to one side, and syurui picks that side. modori picks the label: text from
' sh, the length divided by bai, a "#top/bottom#" fraction or text containing √. With write False
' nothing is drawn and only the return value is worked out. The form's g, npen, pen2b, fnt1 and
' fntcc are used, and npen's dash pattern is reset on every call.
Partial Public Class Form11
    Inherits System.Windows.Forms.Form

    Public Function Senatai(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer
        ' Midpoint of AB. The Integer assignment rounds half to even, so ax=0 and bx=5 give 2.5,
        ' stored as 2.
        Dim aad As Integer = (ax + bx) / 2
        Dim abd As Integer = (ay + by) / 2
        ' The pen's own dash pattern is overwritten here, so any later drawing with npen is also
        ' dashed.
        npen.DashPattern = New Single() {4, 4, 4, 4}
        ' Direction of AB in degrees. Screen y grows downward, so positive angles turn clockwise
        ' on screen.
        Dim aa As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim ab As Integer = Math.Sqrt(Math.Pow(ax - bx, 2) + Math.Pow(ay - by, 2)) 'ABの長さ
        ' The control points sit at 1/7, 2/7 and 3/7 of the length from each end. For example,
        ' ab=700 gives 100, 200 and 300.
        Dim b1 As Integer = ab / 7
        Dim b2 As Integer = ab * 2 / 7
        Dim b3 As Integer = ab * 3 / 7
        ' This angle lifts a point 80 px off the line at distance ab. With ab=700 it is about
        ' 6.5°, and for the larger ab the bow gets flatter.
        Dim c1 As Single = Math.Abs(Math.Atan2(80, ab) * 180 / Math.PI)
        ' This is the same kind of angle for 110 px. It sets where the label anchor goes, a little
        ' farther out than the curve.
        Dim c2 As Single = Math.Abs(Math.Atan2(110, ab) * 180 / Math.PI)
        Dim cx1, cx2, cx3, cy1, cy2, cy3 As Integer
        Dim dx1, dx2, dx3, dy1, dy2, dy3 As Integer
        Dim ex1, ey1, fx1, fy1 As Integer
        Dim cx, cy As Integer
        ' syurui=1 turns the near-A points by +angle and the near-B points by -angle, around their
        ' reversed direction (180+aa). Both turns land on the same side of AB, so the curve bows
        ' consistently. Any other value mirrors the curve to the opposite side.
        If syurui = 1 Then
            ' The factors 1.5, 1.2 and 1 shrink the angle as the distance grows, giving a smooth
            ' bulge. With ab=700, the offsets from the line are about 17, 25 and 34 px.
            cx1 = ax + b1 * Math.Cos((aa + c1 * 1.5) / 180 * Math.PI)
            cy1 = ay + b1 * Math.Sin((aa + c1 * 1.5) / 180 * Math.PI)
            cx2 = ax + b2 * Math.Cos((aa + c1 * 1.2) / 180 * Math.PI)
            cy2 = ay + b2 * Math.Sin((aa + c1 * 1.2) / 180 * Math.PI)
            cx3 = ax + b3 * Math.Cos((aa + c1 * 1) / 180 * Math.PI)
            cy3 = ay + b3 * Math.Sin((aa + c1 * 1) / 180 * Math.PI)
            dx1 = bx + b3 * Math.Cos((180 + aa - c1 * 1) / 180 * Math.PI)
            dy1 = by + b3 * Math.Sin((180 + aa - c1 * 1) / 180 * Math.PI)
            dx2 = bx + b2 * Math.Cos((180 + aa - c1 * 1.2) / 180 * Math.PI)
            dy2 = by + b2 * Math.Sin((180 + aa - c1 * 1.2) / 180 * Math.PI)
            dx3 = bx + b1 * Math.Cos((180 + aa - c1 * 1.5) / 180 * Math.PI)
            dy3 = by + b1 * Math.Sin((180 + aa - c1 * 1.5) / 180 * Math.PI)
            ' The points e and f, at 3/7 from each end on the wider angle, average into the label
            ' anchor. With ab=700 the anchor is about 47 px off the middle of AB.
            ex1 = ax + b3 * Math.Cos((aa + c2 * 1) / 180 * Math.PI)
            ey1 = ay + b3 * Math.Sin((aa + c2 * 1) / 180 * Math.PI)
            fx1 = bx + b3 * Math.Cos((180 + aa - c2 * 1) / 180 * Math.PI)
            fy1 = by + b3 * Math.Sin((180 + aa - c2 * 1) / 180 * Math.PI)
        Else
            cx1 = ax + b1 * Math.Cos((aa - c1 * 1.5) / 180 * Math.PI)
            cy1 = ay + b1 * Math.Sin((aa - c1 * 1.5) / 180 * Math.PI)
            cx2 = ax + b2 * Math.Cos((aa - c1 * 1.2) / 180 * Math.PI)
            cy2 = ay + b2 * Math.Sin((aa - c1 * 1.2) / 180 * Math.PI)
            cx3 = ax + b3 * Math.Cos((aa - c1 * 1) / 180 * Math.PI)
            cy3 = ay + b3 * Math.Sin((aa - c1 * 1) / 180 * Math.PI)
            dx1 = bx + b3 * Math.Cos((180 + aa + c1 * 1) / 180 * Math.PI)
            dy1 = by + b3 * Math.Sin((180 + aa + c1 * 1) / 180 * Math.PI)
            dx2 = bx + b2 * Math.Cos((180 + aa + c1 * 1.2) / 180 * Math.PI)
            dy2 = by + b2 * Math.Sin((180 + aa + c1 * 1.2) / 180 * Math.PI)
            dx3 = bx + b1 * Math.Cos((180 + aa + c1 * 1.5) / 180 * Math.PI)
            dy3 = by + b1 * Math.Sin((180 + aa + c1 * 1.5) / 180 * Math.PI)
            ex1 = ax + b3 * Math.Cos((aa - c2 * 1) / 180 * Math.PI)
            ey1 = ay + b3 * Math.Sin((aa - c2 * 1) / 180 * Math.PI)
            fx1 = bx + b3 * Math.Cos((180 + aa + c2 * 1) / 180 * Math.PI)
            fy1 = by + b3 * Math.Sin((180 + aa + c2 * 1) / 180 * Math.PI)
        End If
        cx = (ex1 + fx1) / 2
        cy = (ey1 + fy1) / 2

        ' On short segments the anchor falls within about 31.6 px (the square root of 1000) of
        ' AB's midpoint. In that case only its horizontal distance is stretched 1.8 times to keep
        ' the text clear of the curve.
        If (cx - aad) ^ 2 + (cy - abd) ^ 2 < 1000 Then
            cx = (cx - aad) * 1.8 + aad
        End If
        ' There is a further 10 px horizontal nudge away from the curve, toward the side the curve
        ' bows to.
        If syurui = 1 Then
            cx = cx - 10
        Else
            cx = cx + 10
        End If

        Dim suuji, tann As String
        suuji = ""
        ' If modori is not 0 to 3, no label is drawn and the function returns 0. The curve is
        ' still drawn when write is True.
        Select Case modori
            Case 0 'いちはへ
                Dim i As Integer
                Dim shh As String
                shh = sh
                ' With sen True, "cm" is added after the label and counted in its width.
                If sen = True Then suuji = "cm"
                Dim shsuu As String
                shsuu = shh & suuji
                Dim hh As Integer
                ' This is half the label's width at 15 px per character, used to centre the text
                ' on cx. For example, "12cm" gives 4/2*15 = 30.
                hh = (shsuu.Length / 2) * 15
                If write = True Then
                    ' Under binary compare, text that sorts from "a" up to just before "{" (the
                    ' lowercase letter range) is drawn whole in fntcc. It is raised 6 px and
                    ' pushed a further 20 px outward.
                    If sh >= "a" And shh < "{" Then
                        If syurui = 1 Then
                            cx = cx + 20
                        Else
                            cx = cx - 20
                        End If
                        g.DrawString(shh, fntcc, Brushes.Black, cx - hh, cy - 18)
                        g.DrawString(suuji, fnt1, System.Drawing.Brushes.Black, cx - hh + shh.Length * 15 + 2, cy - 12)
                    Else
                        shh = sh
                        Dim ruuto, xx, yy As Integer
                        ruuto = 0
                        xx = cx - hh
                        yy = 0
                        ' Any other text is drawn one character at a time, 14 px apart. A √ takes
                        ' 19 px, and ruuto remembers the x just after the last √.
                        For i = 1 To shh.Length
                            If Microsoft.VisualBasic.Left(shh, 1) = "√" Then
                                g.DrawString("√", fnt1, System.Drawing.Brushes.Black, xx, cy - 12) : xx = xx + 14 + 5 : ruuto = xx
                            Else
                                g.DrawString(Microsoft.VisualBasic.Left(shh, 1), fnt1, System.Drawing.Brushes.Black, xx, cy - 12) : xx += 14
                            End If

                            shh = shh.Substring(1)
                        Next i
                        yy = xx + 7
                        ' When a √ was seen, a horizontal stroke runs from after it to 7 px past
                        ' the last character.
                        If ruuto <> 0 Then
                            g.DrawLine(pen2b, ruuto, cy - 12 + 2, yy, cy - 12 + 1)
                        End If
                        g.DrawString(suuji, fnt1, System.Drawing.Brushes.Black, xx + 5, cy - 12)
                    End If
                End If
                ' Returns the length in pixels divided by bai, rounded half to even on conversion.
                ' bai must not be zero, because the resulting infinity cannot convert to Integer
                ' and throws an OverflowException.
                Senatai = ab / bai

            Case 1
                ' The label here is the length in pixels divided by bai, rounded, so bai acts as
                ' pixels per unit. For example, ab=250 with bai=50 gives "5".
                tann = Math.Round(ab / bai).ToString()
                If sen = True Then suuji = "cm"
                Dim shsuu As String
                shsuu = tann & suuji
                Dim hh As Integer
                hh = (shsuu.Length / 2) * 15
                If write = True Then
                    ' Unlike case 3, the label is always shifted 20 px farther out from the curve.
                    If syurui = 1 Then
                        cx = cx + 20
                    Else
                        cx = cx - 20
                    End If
                    If tann >= "a" And tann < "{" Then
                        g.DrawString(tann, fntcc, Brushes.Black, cx - hh, cy - 18)
                        g.DrawString(suuji, fnt1, System.Drawing.Brushes.Black, cx - hh + tann.Length * 15 + 2, cy - 12)
                    Else
                        g.DrawString(tann, fnt1, System.Drawing.Brushes.Black, cx - hh, cy - 12)
                        g.DrawString(suuji, fnt1, System.Drawing.Brushes.Black, cx - hh + tann.Length * 15, cy - 12)
                    End If
                End If
                Senatai = ab / bai

            Case 2
                Dim i As Integer
                Dim shh As String
                shh = sh
                If sen = True Then suuji = "cm"
                Dim shsuu As String
                shsuu = shh & suuji
                Dim hh As Integer
                hh = (shsuu.Length / 2) * 15
                If write = True Then
                    ' Text shaped like "#top/bottom#" is drawn as a fraction. It must contain the
                    ' "/" and a closing "#", because a missing one makes IndexOf return -1 and
                    ' Left throws.
                    If Microsoft.VisualBasic.Left(shh, 1) = "#" Then
                        shh = sh
                        Dim haa, hbb, hdd, mh As Integer
                        Dim ca, cb As String
                        Dim ccb, dsd, eaa, bbb, ce, ruutoz As Integer
                        Dim hbl, hbrs As Integer
                        ' mh is the fraction's baseline, 9 px above the anchor. hbb starts at 0,
                        ' since Visual Basic locals begin at zero.
                        hdd = cx - hh : mh = cy - 20 + 11
                        ' The leading "#" is dropped, and ca becomes the text before "/". Padding
                        ' is appended after each cut so the later searches and Left calls have
                        ' text to work on.
                        shh = shh.Remove(0, 1) & " " : haa = shh.IndexOf("/")
                        ca = Microsoft.VisualBasic.Left(shh, haa) : shh = shh.Remove(0, haa + 1) & "   　  "
                        haa = shh.IndexOf("#") : cb = Microsoft.VisualBasic.Left(shh, haa) : shh = shh.Remove(0, haa) & "    　 "
                        ' A top of "0" is drawn as plain 0, and a bottom of "1" shows only the
                        ' top. Neither case draws a bar, so hbrs stays 0.
                        If ca = "0" Then
                            g.DrawString("0", fnt1, System.Drawing.Brushes.Black, hdd + hbb, mh) : hbb += 15 : hbl += 1
                        ElseIf cb = "1" Then
                            g.DrawString(ca, fnt1, System.Drawing.Brushes.Black, hdd + hbb, mh) : hbb += ca.Length * 15 : hbl = hbl + ca.ToString.Length
                        Else
                            ' A shorter top is centred over the bottom by 7 px per missing
                            ' character. The bar is 13 px per bottom character plus 5.
                            If ca.ToString.Length < cb.ToString.Length Then
                                bbb = (cb.ToString.Length - ca.ToString.Length) * 7
                                g.DrawString(ca.ToString, fnt1, System.Drawing.Brushes.Black, hdd + hbb + 5 + bbb, mh - 13)
                                g.DrawString(cb.ToString, fnt1, System.Drawing.Brushes.Black, hdd + hbb + 5, 23 + mh - 12)
                                hbrs = cb.ToString.Length * 13 + 5
                                g.DrawLine(pen2b, hdd + hbb + 5, 25 + mh - 12, hdd + hbb + hbrs + 7, 25 + mh - 12)
                                hbl = hbl + cb.ToString.Length + 1
                            Else
                                ' A top at least as long as the bottom is drawn character by
                                ' character so a √ can take its wider slot. It then gets a stroke
                                ' from after the √ to 5 px past the top's end.
                                bbb = (ca.ToString.Length - cb.ToString.Length) * 7
                                ccb = hdd + hbb + 5 : ce = 0 : dsd = 0 : eaa = 0 : ruutoz = 0
                                For i = 0 To ca.Length - 1
                                    If ca.Substring(i, 1) = "√" Then
                                        g.DrawString("√", fnt1, System.Drawing.Brushes.Black, ccb, mh - 12) : dsd = ccb + 15 + 5 : ccb = ccb + 15 + 2 : ce = 6 : ruutoz = 2
                                    Else
                                        g.DrawString(ca.Substring(i, 1), fnt1, System.Drawing.Brushes.Black, ccb, mh - 13) : ccb += 14
                                    End If
                                Next i
                                ' ce=6 records that a √ was drawn. It widens the fraction bar by 6
                                ' px and moves the "cm" suffix with it.
                                If ce = 6 Then
                                    eaa = ccb + 5 : g.DrawLine(pen2b, dsd, mh - 10, eaa, mh - 10)
                                End If
                                ' The bottom is shifted right by the length difference times 7 to
                                ' centre it, plus 2 px when a √ was in the top.
                                g.DrawString(cb.ToString, fnt1, System.Drawing.Brushes.Black, hdd + hbb + 5 + bbb + ruutoz, 23 + mh - 12)
                                hbrs = ca.ToString.Length * 13 + 5
                                g.DrawLine(pen2b, hdd + hbb + 5, 25 + mh - 12, hdd + hbb + hbrs + 7 + ce, 25 + mh - 12)
                            End If
                        End If
                        If sen = True Then g.DrawString(suuji, fnt1, System.Drawing.Brushes.Black, hdd + hbb + hbrs + 7 + ce + 5, cy - 12)
                    Else
                        ' This branch works like case 0, but the outward shift for
                        ' lowercase-letter text is only 10 px. "cm" is drawn only when sen is
                        ' True.
                        If sh >= "a" And shh < "{" Then
                            If syurui = 1 Then
                                cx = cx + 20 - 10
                            Else
                                cx = cx - 20 + 10
                            End If
                            g.DrawString(shh, fntcc, Brushes.Black, cx - hh, cy - 18)
                            g.DrawString(suuji, fnt1, System.Drawing.Brushes.Black, cx - hh + shh.Length * 15 + 2, cy - 12)
                        Else
                            shh = sh
                            Dim ruuto, xx, yy As Integer
                            ruuto = 0
                            xx = cx - hh
                            yy = 0
                            For i = 1 To shh.Length
                                If Microsoft.VisualBasic.Left(shh, 1) = "√" Then
                                    g.DrawString("√", fnt1, System.Drawing.Brushes.Black, xx, cy - 12) : xx = xx + 14 + 5 : ruuto = xx
                                Else
                                    g.DrawString(Microsoft.VisualBasic.Left(shh, 1), fnt1, System.Drawing.Brushes.Black, xx, cy - 12) : xx += 14
                                End If
                                shh = shh.Substring(1)
                            Next i
                            yy = xx + 7
                            If ruuto <> 0 Then
                                g.DrawLine(pen2b, ruuto, cy - 12 + 2, yy, cy - 12 + 1)
                            End If
                            If sen = True Then g.DrawString(suuji, fnt1, System.Drawing.Brushes.Black, xx + 5, cy - 12)
                        End If
                    End If
                End If
                ' Cases 2 and 3 return the raw pixel length without dividing by bai.
                Senatai = Math.Round(ab)

            Case 3
                tann = Math.Round(ab / bai).ToString()
                If sen = True Then suuji = "cm"
                Dim shsuu As String
                shsuu = tann & suuji
                Dim hh As Integer
                hh = (shsuu.Length / 2) * 15
                If write = True Then
                    ' The rounded text is drawn at the anchor with no extra outward shift, unlike
                    ' case 1.
                    If tann >= "a" And tann < "{" Then
                        g.DrawString(tann, fntcc, Brushes.Black, cx - hh, cy - 18)
                        g.DrawString(suuji, fnt1, System.Drawing.Brushes.Black, cx - hh + tann.Length * 15 + 2, cy - 12)
                    Else
                        g.DrawString(tann, fnt1, System.Drawing.Brushes.Black, cx - hh, cy - 12)
                        g.DrawString(suuji, fnt1, System.Drawing.Brushes.Black, cx - hh + tann.Length * 15, cy - 12)
                    End If
                End If
                Senatai = Math.Round(ab)

        End Select

        If write = True Then
            'Curve関数で描く
            Dim p1 As New Point(ax, ay)
            Dim p2 As New Point(cx1, cy1)
            Dim p3 As New Point(cx2, cy2)
            Dim p4 As New Point(cx3, cy3)
            Dim p5 As New Point(dx1, dy1)
            Dim p6 As New Point(dx2, dy2)
            Dim p7 As New Point(dx3, dy3)
            Dim p8 As New Point(bx, by)
            Dim pp() As Point = {p1, p2, p3, p4, p5, p6, p7, p8}
            g.DrawCurve(npen, pp, 0.2F)

        End If

    End Function
End Class
