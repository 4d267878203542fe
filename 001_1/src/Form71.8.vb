' Draws a dashed, bowed bracket beside segment A–B on the surface g4 and writes a length label
' next to it. G4Senatai finds the segment's angle and length. It places six curve points at 1/7,
' 2/7 and 3/7 of the length from each end, turned to one side chosen by syurui, and a label anchor
' farther out near the middle. modori picks the label: 0 and 2 draw the caller's text sh (2 also
' reads "#num/den#" fractions), while 1 and 3 draw the rounded length divided by bai. With write
' False nothing is drawn and only the result is computed. It uses the members g4, npen, pen2b,
' fnt1 and fntcc, and it sets npen's dash pattern on every call.
Option Strict Off
Option Explicit On
Imports VB=Microsoft.VisualBasic
Partial Public Class Form71
    Inherits System.Windows.Forms.Form
    '長さの単位表示あり　線分の長さを表示できる
    Function G4Senatai(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean, ByVal modori As Integer, ByVal write As Boolean) As Integer
        ' The result is CInt(nagai / bai) for modori 0 to 3 and stays 0 for any other modori. bai
        ' must be nonzero, because CInt of an infinite or NaN quotient raises OverflowException.
        Dim rad As Single
        '中心座標
        Dim cx As Integer
        Dim cy As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim x3 As Integer
        Dim y3 As Integer
        Dim x4 As Integer
        Dim y4 As Integer
        Dim x5 As Integer
        Dim y5 As Integer
        Dim x6 As Integer
        Dim y6 As Integer
        Dim x7 As Integer
        Dim y7 As Integer
        Dim x8 As Integer
        Dim y8 As Integer
        Dim x21 As Integer
        Dim y21 As Integer
        Dim nagai As Integer
        Dim x1md As Integer
        Dim sagea As Single
        Dim sageb As Single
        Dim ln As Integer
        Dim sen2 As String
        Dim imozi As Integer
        Dim syaken As String
        Dim moziretu As String
        Dim iti As Integer
        Dim accept As Integer
        Dim kosuu As Integer
        Dim moziretu1 As String
        Dim iti1 As Integer
        Dim imozi1 As Integer
        Dim bun1 As Integer
        Dim saisyo As Integer
        Dim moziretu2 As String
        Dim iti2 As Integer
        Dim moziretu3 As String
        Dim imozi2 As Integer
        Dim x13 As Integer
        Dim accept2 As Integer
        Dim u As Integer
        Dim k As Integer
        Dim x11m As Integer
        Dim x11ah As Integer
        Dim x11sin As Integer
        Dim ruto As Integer
        Dim from1 As Integer

        '中心座標
        cx = CInt((ax + bx) / 2)
        cy = CInt((ay + by) / 2)

        ' npen is changed in place, so every later drawing with npen also gets the 4-on/4-off
        ' dash, not just this curve.
        npen.DashPattern = New Single() {4.0F, 4.0F, 4.0F, 4.0F}

        ' This is the direction of A→B in degrees, from -180 to 180. The screen y axis points
        ' down, so adding to this angle turns a ray clockwise on screen.
        rad = Math.Atan2((by - ay), (bx - ax)) * 180 / Math.PI

        '直線の長さ
        nagai = CInt(Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2))
        '長さの印の長さ
        x1md = CInt(nagai / 7)
        x11ah = CInt(nagai * 2 / 7)
        x11sin = CInt(nagai * 3 / 7)

        ' These are the angles whose tangents are 80/nagai and 110/nagai, so the bracket keeps a
        ' similar pixel height whatever the length. For 500 they are about 9.09° and 12.41°. For a
        ' zero-length segment both become 90°.
        sagea = Math.Abs(Math.Atan2(80, nagai) * 180 / Math.PI)
        sageb = Math.Abs(Math.Atan2(110, nagai) * 180 / Math.PI)

        ' syurui 1 turns every point to one side of A→B and any other value mirrors it. Near each
        ' end, shorter distances use larger multiples of sagea, so the offset from the line rises
        ' toward the middle. For nagai 500 the offsets are about 17, 27 and 34 px.
        If syurui = 1 Then
            x1 = CInt(ax + (x1md) * Math.Cos((rad + sagea * 1.5) / 180 * Math.PI))
            y1 = CInt(ay + (x1md) * Math.Sin((rad + sagea * 1.5) / 180 * Math.PI))
            x2 = CInt(ax + (x11ah) * Math.Cos((rad + sagea * 1.2) / 180 * Math.PI))
            y2 = CInt(ay + (x11ah) * Math.Sin((rad + sagea * 1.2) / 180 * Math.PI))
            x3 = CInt(ax + (x11sin) * Math.Cos((rad + sagea * 1) / 180 * Math.PI))
            y3 = CInt(ay + (x11sin) * Math.Sin((rad + sagea * 1) / 180 * Math.PI))
            x4 = CInt(bx + (x11sin) * Math.Cos((180 + rad - sagea * 1) / 180 * Math.PI))
            y4 = CInt(by + (x11sin) * Math.Sin((180 + rad - sagea * 1) / 180 * Math.PI))
            x5 = CInt(bx + (x11ah) * Math.Cos((180 + rad - sagea * 1.2) / 180 * Math.PI))
            y5 = CInt(by + (x11ah) * Math.Sin((180 + rad - sagea * 1.2) / 180 * Math.PI))
            x6 = CInt(bx + (x1md) * Math.Cos((180 + rad - sagea * 1.5) / 180 * Math.PI))
            y6 = CInt(by + (x1md) * Math.Sin((180 + rad - sagea * 1.5) / 180 * Math.PI))
            ' x7/y7 and x8/y8 use the wider angle sageb at the 3/7 distance, about 46 px off the
            ' line for nagai 500. Their midpoint therefore lies beyond the bracket's peak and is
            ' used only to place the text.
            x7 = CInt(ax + (x11sin) * Math.Cos((rad + sageb * 1) / 180 * Math.PI))
            y7 = CInt(ay + (x11sin) * Math.Sin((rad + sageb * 1) / 180 * Math.PI))
            x8 = CInt(bx + (x11sin) * Math.Cos((180 + rad - sageb * 1) / 180 * Math.PI))
            y8 = CInt(by + (x11sin) * Math.Sin((180 + rad - sageb * 1) / 180 * Math.PI))
        Else
            x1 = CInt(ax + (x1md) * Math.Cos((rad - sagea * 1.5) / 180 * Math.PI))
            y1 = CInt(ay + (x1md) * Math.Sin((rad - sagea * 1.5) / 180 * Math.PI))
            x2 = CInt(ax + (x11ah) * Math.Cos((rad - sagea * 1.2) / 180 * Math.PI))
            y2 = CInt(ay + (x11ah) * Math.Sin((rad - sagea * 1.2) / 180 * Math.PI))
            x3 = CInt(ax + (x11sin) * Math.Cos((rad - sagea * 1) / 180 * Math.PI))
            y3 = CInt(ay + (x11sin) * Math.Sin((rad - sagea * 1) / 180 * Math.PI))
            x4 = CInt(bx + (x11sin) * Math.Cos((180 + rad + sagea * 1) / 180 * Math.PI))
            y4 = CInt(by + (x11sin) * Math.Sin((180 + rad + sagea * 1) / 180 * Math.PI))
            x5 = CInt(bx + (x11ah) * Math.Cos((180 + rad + sagea * 1.2) / 180 * Math.PI))
            y5 = CInt(by + (x11ah) * Math.Sin((180 + rad + sagea * 1.2) / 180 * Math.PI))
            x6 = CInt(bx + (x1md) * Math.Cos((180 + rad + sagea * 1.5) / 180 * Math.PI))
            y6 = CInt(by + (x1md) * Math.Sin((180 + rad + sagea * 1.5) / 180 * Math.PI))
            x7 = CInt(ax + (x11sin) * Math.Cos((rad - sageb * 1) / 180 * Math.PI))
            y7 = CInt(ay + (x11sin) * Math.Sin((rad - sageb * 1) / 180 * Math.PI))
            x8 = CInt(bx + (x11sin) * Math.Cos((180 + rad + sageb * 1) / 180 * Math.PI))
            y8 = CInt(by + (x11sin) * Math.Sin((180 + rad + sageb * 1) / 180 * Math.PI))
        End If

        x21 = CInt((x7 + x8) / 2)
        y21 = CInt((y7 + y8) / 2)

        ' If the anchor is within about 31.6 px (the square root of 1000) of the midpoint, only
        ' its x distance from cx is stretched by 1.8. y21 is left as it is.
        If (x21 - cx) ^ 2 + (y21 - cy) ^ 2 < 1000 Then
            x21 = CInt((x21 - cx) * 1.8 + cx)
        End If

        ' This is a fixed 10 px nudge toward the side chosen by syurui. The cases below may shift
        ' the anchor again.
        If syurui = 1 Then
            x21 = x21 - 10
        Else
            x21 = x21 + 10
        End If

        sen2 = ""

        ' Every case builds the label, centres it by an estimated 15 px per character of text plus
        ' units, and returns the scaled length.
        Select Case modori
            Case 0
                moziretu = sh
                If sen = True Then
                    sen2 = "cm"
                End If
                syaken = moziretu & sen2
                ' Example: "3cm" has 3 characters, so 3/2*15 = 22.5, which CInt rounds to even as
                ' 22. The text then starts 22 px left of x21.
                imozi = CInt(syaken.Length / 2 * 15)

                If write = True Then
                    ' With the default binary compare, this range holds strings whose first
                    ' character is a lowercase a to z, because "{" follows "z". These are drawn in
                    ' fntcc, raised 6 px, and moved 20 px back the other way, so they sit 10 px
                    ' from the raw anchor.
                    If sh >= "a" And moziretu < "{" Then
                        If syurui = 1 Then
                            x21 = x21 + 20
                        Else
                            x21 = x21 - 20
                        End If
                        g4.DrawString(moziretu, fntcc, Brushes.Black, x21 - imozi, y21 - 18)
                        g4.DrawString(sen2, fnt1, Brushes.Black, x21 - imozi + moziretu.Length * 15 + 2, y21 - 12)
                    Else
                        moziretu = sh
                        iti = x21 - imozi
                        accept = 0
                        saisyo = 0
                        ' The loop count is fixed from the starting length while each pass cuts
                        ' off the first character. Each character advances 14 px, and "√" takes 5
                        ' px more.
                        For ln = 1 To moziretu.Length
                            If VB.Left(moziretu, 1) = "√" Then
                                g4.DrawString("√", fnt1, Brushes.Black, iti, y21 - 12)
                                iti = iti + 14 + 5
                                ' accept keeps the x just after the most recent root sign and is
                                ' the start of the bar over the radicand.
                                accept = iti
                            Else
                                g4.DrawString(VB.Left(moziretu, 1), fnt1, Brushes.Black, iti, y21 - 12)
                                iti = iti + 14
                            End If
                            moziretu = moziretu.Substring(1, moziretu.Length - 1)
                        Next
                        ' The bar runs from after the root sign to 7 px past the last character.
                        ' It is drawn only when a "√" was seen.
                        saisyo = iti + 7

                        If accept <> 0 Then
                            g4.DrawLine(pen2b, accept, y21 - 12 + 2, saisyo, y21 - 12 + 1)
                        End If
                        ' Units go 5 px after the characters. When sen is False, sen2 is an empty
                        ' string here.
                        g4.DrawString(sen2, fnt1, Brushes.Black, iti + 5, y21 - 12)
                    End If
                End If
                G4Senatai = CInt(nagai / bai)
            Case 1
                ' Math.Round rounds halves to even, so 250/100 becomes "2".
                moziretu = Math.Round(nagai / bai).ToString()
                If sen = True Then
                    sen2 = "cm"
                End If
                syaken = moziretu & sen2
                imozi = CInt(syaken.Length / 2 * 15)
                If write = True Then
                    ' For numbers the anchor moves 20 px back, ending 10 px from the raw anchor on
                    ' the other side. A string of digits sorts below "a", so digits take the fnt1
                    ' branch.
                    If syurui = 1 Then
                        x21 = x21 + 20
                    Else
                        x21 = x21 - 20
                    End If
                    If moziretu >= "a" And moziretu < "{" Then
                        g4.DrawString(moziretu, fntcc, Brushes.Black, x21 - imozi, y21 - 18)
                        g4.DrawString(sen2, fnt1, Brushes.Black, x21 - imozi + moziretu.Length * 15 + 2, y21 - 12)
                    Else
                        g4.DrawString(moziretu, fnt1, Brushes.Black, x21 - imozi, y21 - 12)
                        g4.DrawString(sen2, fnt1, Brushes.Black, x21 - imozi + moziretu.Length * 15, y21 - 12)
                    End If
                End If
                G4Senatai = CInt(nagai / bai)
            Case 2
                moziretu = sh
                If sen = True Then
                    sen2 = "cm"
                End If
                syaken = moziretu & sen2
                imozi = CInt(syaken.Length / 2 * 15)
                If write = True Then
                    ' A leading "#" marks a fraction written "#numerator/denominator#", for
                    ' example "#3/4#". Both the "/" and the closing "#" must be present, because a
                    ' missing one makes IndexOf return -1 and VB.Left rejects a negative length.
                    If VB.Left(moziretu, 1) = "#" Then
                        moziretu1 = sh
                        iti1 = x21 - imozi
                        ' The fraction's baseline is 9 px above y21. iti2 starts at 0 and adds the
                        ' width of what is drawn.
                        imozi1 = y21 - 20 + 11
                        ' For "#3/4#" this gives "3/4# ", so the slash is at index 1 and the
                        ' numerator is "3".
                        moziretu1 = moziretu1.Remove(0, 1) & " "
                        bun1 = moziretu1.IndexOf("/")
                        '分子
                        moziretu2 = VB.Left(moziretu1, bun1)
                        '分子移動
                        moziretu1 = moziretu1.Remove(0, bun1 + 1) & "   " & "　" & "  "
                        ' The remainder is "4# " plus padding, so the denominator is the text
                        ' before the next "#", here "4".
                        bun1 = moziretu1.IndexOf("#")
                        moziretu3 = VB.Left(moziretu1, bun1)
                        '分母移動
                        moziretu1 = moziretu1.Remove(0, bun1) & "    " & "　" & " "

                        ' A numerator of "0" is written as a single 0, and a denominator of "1"
                        ' writes only the numerator. In both cases x13 and ruto stay 0, so the
                        ' units land 12 px after the drawn text.
                        If moziretu2 = "0" Then
                            g4.DrawString("0", fnt1, Brushes.Black, iti1 + iti2, imozi1)
                            iti2 = iti2 + 15
                            kosuu = kosuu + 1
                        Else
                            If moziretu3 = "1" Then
                                g4.DrawString(moziretu2, fnt1, Brushes.Black, iti1 + iti2, imozi1)
                                iti2 = iti2 + moziretu2.Length * 15
                                '書いた数
                                kosuu = kosuu + moziretu2.ToString.Length
                            Else
                                ' With a shorter numerator, it is shifted right 7 px per missing
                                ' digit to centre it over the denominator. The bar sits 13 px
                                ' below the baseline, and its length comes from 13 px per
                                ' denominator digit.
                                If moziretu2.ToString.Length < moziretu3.ToString.Length Then
                                    imozi2 = (moziretu3.ToString.Length - moziretu2.ToString.Length) * 7
                                    g4.DrawString(moziretu2.ToString, fnt1, Brushes.Black, iti1 + iti2 + 5 + imozi2, imozi1 - 13)
                                    g4.DrawString(moziretu3.ToString, fnt1, Brushes.Black, iti1 + iti2 + 5, 23 + imozi1 - 12)

                                    x13 = moziretu3.ToString.Length * 13 + 5
                                    g4.DrawLine(pen2b, iti1 + iti2 + 5, 25 + imozi1 - 12, iti1 + iti2 + x13 + 7, 25 + imozi1 - 12)
                                    '書いた数
                                    kosuu = kosuu + moziretu3.ToString.Length + 1
                                Else
                                    ' With a numerator at least as long as the denominator, it is
                                    ' drawn one character at a time so a "√" can carry a bar over
                                    ' the radicand. ruto adds 6 px to the fraction bar and k moves
                                    ' the denominator 2 px when a root is present.
                                    imozi2 = (moziretu2.ToString.Length - moziretu3.ToString.Length) * 7
                                    x11m = iti1 + iti2 + 5
                                    ruto = 0
                                    from1 = 0
                                    accept2 = 0
                                    k = 0
                                    For u = 0 To moziretu2.Length - 1
                                        If moziretu2.Substring(u, 1) = "√" Then
                                            g4.DrawString("√", fnt1, Brushes.Black, x11m, imozi1 - 12)
                                            from1 = x11m + 15 + 5
                                            x11m = x11m + 15 + 2
                                            ruto = 6
                                            k = 2
                                        Else
                                            g4.DrawString(moziretu2.Substring(u, 1), fnt1, Brushes.Black, x11m, imozi1 - 13)
                                            x11m = x11m + 14
                                        End If
                                    Next
                                    ' The root bar runs from 5 px past the root sign to 5 px past
                                    ' the numerator's last character, 10 px above the fraction
                                    ' baseline.
                                    If ruto = 6 Then
                                        accept2 = x11m + 5
                                        g4.DrawLine(pen2b, from1, imozi1 - 10, accept2, imozi1 - 10)
                                    End If
                                    g4.DrawString(moziretu3.ToString, fnt1, Brushes.Black, iti1 + iti2 + 5 + imozi2 + k, 23 + imozi1 - 12)

                                    x13 = moziretu2.ToString.Length * 13 + 5
                                    g4.DrawLine(pen2b, iti1 + iti2 + 5, 25 + imozi1 - 12, iti1 + iti2 + x13 + 7 + ruto, 25 + imozi1 - 12)

                                End If
                            End If
                        End If

                        ' Units follow the fraction bar's end by 5 px and use y21 rather than the
                        ' fraction baseline.
                        If sen = True Then
                            g4.DrawString(sen2, fnt1, Brushes.Black, iti1 + iti2 + x13 + 7 + ruto + 5, y21 - 12)
                        End If
                    Else
                        ' Lowercase text here ends up back at the raw anchor, because the +10
                        ' cancels the earlier -10 (or the reverse for other syurui).
                        If sh >= "a" And moziretu < "{" Then
                            If syurui = 1 Then
                                x21 = x21 + 20 - 10
                            Else
                                x21 = x21 - 20 + 10
                            End If
                            g4.DrawString(moziretu, fntcc, Brushes.Black, x21 - imozi, y21 - 18)
                            g4.DrawString(sen2, fnt1, Brushes.Black, x21 - imozi + moziretu.Length * 15 + 2, y21 - 12)
                        Else
                            moziretu = sh
                            iti = x21 - imozi
                            accept = 0
                            saisyo = 0
                            For ln = 1 To moziretu.Length
                                If VB.Left(moziretu, 1) = "√" Then
                                    g4.DrawString("√", fnt1, Brushes.Black, iti, y21 - 12)
                                    iti = iti + 14 + 5
                                    accept = iti
                                Else
                                    g4.DrawString(VB.Left(moziretu, 1), fnt1, Brushes.Black, iti, y21 - 12)
                                    iti = iti + 14
                                End If
                                moziretu = moziretu.Substring(1, moziretu.Length - 1)
                            Next
                            saisyo = iti + 7

                            If accept <> 0 Then
                                g4.DrawLine(pen2b, accept, y21 - 12 + 2, saisyo, y21 - 12 + 1)
                            End If
                            ' Unlike modori 0, the units are drawn only when sen is True.
                            If sen = True Then
                                g4.DrawString(sen2, fnt1, Brushes.Black, iti + 5, y21 - 12)
                            End If
                        End If
                    End If
                End If
                G4Senatai = CInt(nagai / bai)
            Case 3
                ' This is the same number label as modori 1, but without the extra 20 px shift, so
                ' it stays 10 px from the raw anchor on syurui's side.
                moziretu = Math.Round(nagai / bai).ToString()
                If sen = True Then
                    sen2 = "cm"
                End If
                syaken = moziretu & sen2
                imozi = CInt(syaken.Length / 2 * 15)
                If write = True Then
                    If moziretu >= "a" And moziretu < "{" Then
                        g4.DrawString(moziretu, fntcc, Brushes.Black, x21 - imozi, y21 - 18)
                        g4.DrawString(sen2, fnt1, Brushes.Black, x21 - imozi + moziretu.Length * 15 + 2, y21 - 12)
                    Else
                        g4.DrawString(moziretu, fnt1, Brushes.Black, x21 - imozi, y21 - 12)
                        g4.DrawString(sen2, fnt1, Brushes.Black, x21 - imozi + moziretu.Length * 15, y21 - 12)
                    End If
                End If
                G4Senatai = CInt(nagai / bai)
        End Select

        ' DrawCurve fits a cardinal spline through A, the six side points and B. Tension 0.2 keeps
        ' it close to straight segments between them while still giving a rounded bracket.
        If write = True Then
            Dim ap As Point = New Point(ax, ay)
            Dim bp As Point = New Point(x1, y1)
            Dim cp As Point = New Point(x2, y2)
            Dim dp As Point = New Point(x3, y3)
            Dim ep As Point = New Point(x4, y4)
            Dim fp As Point = New Point(x5, y5)
            Dim gp As Point = New Point(x6, y6)
            Dim hp As Point = New Point(bx, by)

            Dim p = {ap, bp, cp, dp, ep, fp, gp, hp}
            g4.DrawCurve(npen, p, 0.2)
        End If
    End Function
End Class
