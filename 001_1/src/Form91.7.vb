Partial Public Class Form91
    Inherits Form

    ''' <summary>
    ''' Draws a dashed arc from (ax, ay) to (bx, by) and a label near its middle. Calls with write
    ''' False draw nothing and only compute the result. The result is always len5 / bai stored as an
    ''' Integer. The G4Senatai values set inside the root loops only serve as the end x of the root
    ''' bar before being overwritten. bai of zero makes the division infinite, and storing that in
    ''' the Integer result throws.
    ''' </summary>
    Public Function G4Senatai(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer
        '(返り値)batu,(起点x)ax,(起点y)ay,(終点x),(終点y)by,(どこまで分けるか)bai(2つ以上),
        '(形)syurui(1.上へ曲がってる,2.下へ曲がってる),(書く文字)sh,(%付きかどうか)sen,(modori 0.a/b and √ in √,1.普通の小数,2.繰り上がらない)
        '写直用に線分を曲げる関数　線と直線が線対称であることを考慮に入れる必要がある
        Dim bangle As Single
        Dim len4 As Single
        Dim x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, x4 As Integer, y4 As Integer
        Dim x5 As Integer, y5 As Integer, x6 As Integer, y6 As Integer, x7 As Integer, y7 As Integer, x8 As Integer, y8 As Integer
        Dim xcenter As Integer, ycenter As Integer
        Dim empty As String, sh2 As String, sh3 As String
        Dim p As Integer, len5 As Integer, len6 As Integer, len7 As Integer
        Dim len8 As Single, len9 As Integer
        Dim deletex As Integer
        Dim deletey As Integer
        Dim euix1 As Integer
        Dim euix2 As Integer
        Dim len91 As Integer, len92 As Integer
        Dim euix5 As Integer, euix6 As Integer, euix7 As Integer, euix8 As Integer, euix9 As Integer
        Dim Euler2 As Integer, Euler4 As Integer, Euler5 As Integer
        Dim Muler1 As String, Muler2 As String

        'ここからが本体
        xcenter = (ax + bx) / 2
        ycenter = (ay + by) / 2
        ' This changes the shared npen, so every later use of npen is also dashed, 4 px on and 4
        ' px off.
        npen.DashPattern = New Single() {4, 4, 4, 4}
        ' This is the direction from a to b in degrees. Screen y grows downward, so positive
        ' angles turn clockwise.
        bangle = (Math.Atan2(by - ay, bx - ax) * 180) / Math.PI
        len5 = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        ' Control points sit at 1/7, 2/7 and 3/7 of the length from each end. For len5 = 140 they
        ' are at 20, 40 and 60.
        len6 = len5 / 7
        len7 = len5 * 2 / 7
        len9 = len5 * 3 / 7
        ' This is the bulge angle, and it is larger for short segments. For len5 = 80 it is 45°,
        ' and for len5 = 140 it is about 29.7°. Offsets of 1.5, 1.2 and 1 times this angle shrink
        ' toward the middle, so the spline rises smoothly. len4 uses 110 so that x7 and x8 land
        ' outside the arc; they only place the label.
        len8 = Math.Abs((Math.Atan2(80, len5) * 180) / Math.PI)
        len4 = Math.Abs((Math.Atan2(110, len5) * 180) / Math.PI)

        ' Type 1 adds the angle at a and subtracts it at b (measured from the reversed direction).
        ' Both halves then bend to the same side; the Else branch mirrors this.
        If syurui = 1 Then
            x1 = ax + len6 * Math.Cos((bangle + len8 * 1.5) / 180 * Math.PI)
            y1 = ay + len6 * Math.Sin((bangle + len8 * 1.5) / 180 * Math.PI)
            x2 = ax + len7 * Math.Cos((bangle + len8 * 1.2) / 180 * Math.PI)
            y2 = ay + len7 * Math.Sin((bangle + len8 * 1.2) / 180 * Math.PI)
            x3 = ax + len9 * Math.Cos((bangle + len8 * 1) / 180 * Math.PI)
            y3 = ay + len9 * Math.Sin((bangle + len8 * 1) / 180 * Math.PI)
            x4 = bx + len9 * Math.Cos((180 + bangle - len8 * 1) / 180 * Math.PI)
            y4 = by + len9 * Math.Sin((180 + bangle - len8 * 1) / 180 * Math.PI)
            x5 = bx + len7 * Math.Cos((180 + bangle - len8 * 1.2) / 180 * Math.PI)
            y5 = by + len7 * Math.Sin((180 + bangle - len8 * 1.2) / 180 * Math.PI)
            x6 = bx + len6 * Math.Cos((180 + bangle - len8 * 1.5) / 180 * Math.PI)
            y6 = by + len6 * Math.Sin((180 + bangle - len8 * 1.5) / 180 * Math.PI)
            x7 = ax + len9 * Math.Cos((bangle + len4 * 1) / 180 * Math.PI)
            y7 = ay + len9 * Math.Sin((bangle + len4 * 1) / 180 * Math.PI)
            x8 = bx + len9 * Math.Cos((180 + bangle - len4 * 1) / 180 * Math.PI)
            y8 = by + len9 * Math.Sin((180 + bangle - len4 * 1) / 180 * Math.PI)
        Else
            x1 = ax + len6 * Math.Cos((bangle - len8 * 1.5) / 180 * Math.PI)
            y1 = ay + len6 * Math.Sin((bangle - len8 * 1.5) / 180 * Math.PI)
            x2 = ax + len7 * Math.Cos((bangle - len8 * 1.2) / 180 * Math.PI)
            y2 = ay + len7 * Math.Sin((bangle - len8 * 1.2) / 180 * Math.PI)
            x3 = ax + len9 * Math.Cos((bangle - len8 * 1) / 180 * Math.PI)
            y3 = ay + len9 * Math.Sin((bangle - len8 * 1) / 180 * Math.PI)
            x4 = bx + len9 * Math.Cos((180 + bangle + len8 * 1) / 180 * Math.PI)
            y4 = by + len9 * Math.Sin((180 + bangle + len8 * 1) / 180 * Math.PI)
            x5 = bx + len7 * Math.Cos((180 + bangle + len8 * 1.2) / 180 * Math.PI)
            y5 = by + len7 * Math.Sin((180 + bangle + len8 * 1.2) / 180 * Math.PI)
            x6 = bx + len6 * Math.Cos((180 + bangle + len8 * 1.5) / 180 * Math.PI)
            y6 = by + len6 * Math.Sin((180 + bangle + len8 * 1.5) / 180 * Math.PI)
            x7 = ax + len9 * Math.Cos((bangle - len4 * 1) / 180 * Math.PI)
            y7 = ay + len9 * Math.Sin((bangle - len4 * 1) / 180 * Math.PI)
            x8 = bx + len9 * Math.Cos((180 + bangle + len4 * 1) / 180 * Math.PI)
            y8 = by + len9 * Math.Sin((180 + bangle + len4 * 1) / 180 * Math.PI)
        End If
        deletex = (x7 + x8) / 2
        deletey = (y7 + y8) / 2
        'この対処方法で行く
        If ((deletex - xcenter) ^ 2 + (deletey - ycenter) ^ 2) < 1000 Then
            deletex = (deletex - xcenter) * 1.8 + xcenter
        End If

        If syurui = 1 Then
            deletex = deletex - 10
        Else
            deletex = deletex + 10
        End If
        empty = ""

        ' For modori 0 and 2, sh is drawn as given, and 2 also accepts "#num/den#" fractions.
        ' Cases 1 and 3 draw len5 / bai rounded; only case 1 adds the extra 20 px shift.
        Select Case modori
            Case 0
                sh2 = sh
                If sen = True Then
                    empty = "cm"
                End If
                sh3 = sh2 + empty
                ' Half the label width at 15 px per character, "cm" included. "12cm" gives 30.
                len91 = ((sh3.Length) / 2) * 15
                If write = True Then
                    ' "{" is the character after "z", so this picks labels starting with a
                    ' lowercase letter. These are drawn in fntcc, 6 px higher.
                    If sh >= "a" And sh2 < "{" Then
                        If syurui = 1 Then
                            deletex = deletex + 20
                        Else
                            deletex = deletex - 20
                        End If
                        g4.DrawString(sh2, fntcc, Brushes.Black, deletex - len91, (deletey - 18))
                        g4.DrawString(empty, fnt1, Brushes.Black, deletex - len91 + sh2.Length * 15 + 2, (deletey - 12))
                    Else
                        sh2 = sh
                        euix1 = deletex - len91
                        euix2 = 0
                        G4Senatai = 0
                        ' Each pass draws and cuts off the first character. A √ advances 19 px
                        ' instead of 14 and records where the radicand starts.
                        For i = 1 To sh2.Length
                            If Strings.Left(sh2, 1) = "√" Then
                                g4.DrawString("√", fnt1, Brushes.Black, euix1, (deletey - 12))
                                euix1 = euix1 + 14 + 5
                                euix2 = euix1
                            Else
                                g4.DrawString(Strings.Left(sh2, 1), fnt1, Brushes.Black, euix1, (deletey - 12))
                                euix1 = euix1 + 14
                            End If
                            sh2 = sh2.Substring(1)
                        Next
                        G4Senatai = euix1 + 7
                        If euix2 <> 0 Then
                            ' The root bar is drawn only when a √ was seen, from the radicand
                            ' start to 7 px past the last character.
                            g4.DrawLine(pen2b, euix2, (deletey - 12) + 2, G4Senatai, (deletey - 12) + 1)
                        End If
                        g4.DrawString(empty, fnt1, Brushes.Black, euix1 + 5, (deletey - 12))
                    End If
                End If
                len92 = len5 / bai
            Case 1
                sh2 = Math.Round(len5 / bai).ToString
                If sen = True Then
                    empty = "cm"
                End If
                sh3 = sh2 + empty
                len91 = ((sh3.Length) / 2) * 15
                If write = True Then
                    If syurui = 1 Then
                        deletex = deletex + 20
                    Else
                        deletex = deletex - 20
                    End If
                    If sh2 >= "a" And sh2 < "{" Then
                        g4.DrawString(sh2, fntcc, Brushes.Black, deletex - len91, (deletey - 18))
                        g4.DrawString(empty, fnt1, Brushes.Black, deletex - len91 + sh2.Length * 15 + 2, (deletey - 12))
                    Else
                        g4.DrawString(sh2, fnt1, Brushes.Black, deletex - len91, (deletey - 12))
                        g4.DrawString(empty, fnt1, Brushes.Black, deletex - len91 + sh2.Length * 15, (deletey - 12))
                    End If
                End If
                len92 = len5 / bai
            Case 2
                sh2 = sh
                If sen = True Then
                    empty = "cm"
                End If
                sh3 = sh2 + empty
                len91 = ((sh3.Length) / 2) * 15
                If write = True Then
                    If Strings.Left(sh2, 1) = "#" Then
                        sh2 = sh
                        euix1 = deletex - len91
                        euix9 = (deletey - 20) + 11
                        Dim euix3 As Integer
                        Dim euix4 As Integer
                        ' Parsing "#3/4#" gives Muler1 "3" and Muler2 "4". The text needs a "/"
                        ' and a closing "#"; otherwise IndexOf gives -1 and Left throws.
                        sh2 = sh2.Remove(0, 1) + " "
                        p = sh2.IndexOf("/")
                        Muler1 = Strings.Left(sh2, p)
                        sh2 = sh2.Remove(0, p + 1) + "   　  "
                        p = sh2.IndexOf("#")
                        Muler2 = Strings.Left(sh2, p)
                        sh2 = sh2.Remove(0, p) + "    　 "

                        ' A zero numerator prints only "0", and a denominator of 1 prints only the
                        ' numerator. Both leave Euler5 at 0.
                        If Muler1 = "0" Then
                            g4.DrawString("0", fnt1, Brushes.Black, euix1 + euix4, euix9)
                            euix4 = euix4 + 15
                            euix5 += 1
                        ElseIf Muler2 = "1" Then
                            g4.DrawString(Muler1, fnt1, Brushes.Black, euix1 + euix4, euix9)
                            euix4 = euix4 + Muler1.Length * 15
                            euix5 = euix5 + Muler1.ToString.Length
                        Else
                            ' A shorter numerator is centred by 7 px per missing digit. The
                            ' numerator is drawn 13 px above euix9, the denominator 11 px below,
                            ' and the bar lies between them.
                            If Muler1.ToString.Length < Muler2.ToString.Length Then
                                Euler2 = (Muler2.ToString.Length - Muler1.ToString.Length) * 7
                                g4.DrawString(Muler1.ToString, fnt1, Brushes.Black, euix1 + euix4 + 5 + Euler2, euix9 - 13)
                                g4.DrawString(Muler2.ToString, fnt1, Brushes.Black, euix1 + euix4 + 5, 23 + euix9 - 12)
                                ' Bar length is 13 px per denominator character plus 5. "12" gives
                                ' 31.
                                Euler5 = (Muler2.ToString.Length) * 13 + 5
                                g4.DrawLine(pen2b, euix1 + euix4 + 5, 25 + euix9 - 12, euix1 + euix4 + Euler5 + 7, 25 + euix9 - 12)
                                euix5 = euix5 + Muler2.ToString.Length + 1
                            Else
                                Euler2 = (Muler1.ToString.Length - Muler2.ToString.Length) * 7
                                euix8 = euix1 + euix4 + 5
                                euix6 = 0
                                euix3 = 0
                                Euler4 = 0
                                euix7 = 0
                                ' The numerator may hold a √. Then its radicand gets an overbar,
                                ' the fraction bar grows by 6 px, and the denominator moves 2 px
                                ' right.
                                For l = 0 To Muler1.Length - 1
                                    If Muler1.Substring(l, 1) = "√" Then
                                        g4.DrawString("√", fnt1, Brushes.Black, euix8, euix9 - 12)
                                        euix3 = euix8 + 15 + 5
                                        euix8 = euix8 + 15 + 2
                                        euix6 = 6
                                        euix7 = 2
                                    Else
                                        g4.DrawString(Muler1.Substring(l, 1), fnt1, Brushes.Black, euix8, euix9 - 13)
                                        euix8 = euix8 + 14
                                    End If
                                Next
                                If euix6 = 6 Then
                                    Euler4 = euix8 + 5
                                    g4.DrawLine(pen2b, euix3, (euix9 - 10), Euler4, euix9 - 10)
                                End If
                                g4.DrawString(Muler2.ToString, fnt1, Brushes.Black, euix1 + euix4 + 5 + Euler2 + euix7, 23 + euix9 - 12)
                                Euler5 = (Muler1.ToString.Length) * 13 + 5
                                g4.DrawLine(pen2b, euix1 + euix4 + 5, 25 + euix9 - 12, euix1 + euix4 + Euler5 + 7 + euix6, 25 + euix9 - 12)
                            End If
                        End If
                        If sen = True Then
                            ' The unit goes 5 px past the fraction bar's right end.
                            g4.DrawString(empty, fnt1, Brushes.Black, euix1 + euix4 + Euler5 + 7 + euix6 + 5, (deletey - 12))
                        End If
                    Else
                        If sh2 >= "a" And sh2 < "{" Then
                            If syurui = 1 Then
                                deletex = deletex + 20 - 10
                            Else
                                deletex = deletex - 20 + 10
                            End If
                            g4.DrawString(sh2, fntcc, Brushes.Black, deletex - len91, (deletey - 18))
                            g4.DrawString(empty, fnt1, Brushes.Black, deletex - len91 + sh2.Length * 15 + 2, (deletey - 12))
                        Else
                            sh2 = sh
                            euix1 = deletex - len91
                            euix2 = 0
                            G4Senatai = 0
                            For i = 1 To sh2.Length
                                If Strings.Left(sh2, 1) = "√" Then
                                    g4.DrawString("√", fnt1, Brushes.Black, euix1, (deletey - 12))
                                    euix1 = euix1 + 14 + 5
                                    euix2 = euix1
                                Else
                                    g4.DrawString(Strings.Left(sh2, 1), fnt1, Brushes.Black, euix1, (deletey - 12))
                                    euix1 = euix1 + 14
                                End If
                                sh2 = sh2.Substring(1)
                            Next
                            G4Senatai = euix1 + 7
                            If euix2 <> 0 Then
                                g4.DrawLine(pen2b, euix2, (deletey - 12) + 2, G4Senatai, (deletey - 12) + 1)
                            End If
                            If sen = True Then
                                g4.DrawString(empty, fnt1, Brushes.Black, euix1 + 5, (deletey - 12))
                            End If
                        End If
                    End If
                End If
                len92 = len5 / bai
            Case 3
                sh2 = Math.Round(len5 / bai).ToString
                If sen = True Then
                    empty = "cm"
                End If
                sh3 = sh2 + empty
                len91 = ((sh3.Length) / 2) * 15
                If write = True Then
                    If sh2 >= "a" And sh2 < "{" Then
                        g4.DrawString(sh2, fntcc, Brushes.Black, deletex - len91, (deletey - 18))
                        g4.DrawString(empty, fnt1, Brushes.Black, deletex - len91 + sh2.Length * 15 + 2, (deletey - 12))
                    Else
                        g4.DrawString(sh2, fnt1, Brushes.Black, deletex - len91, (deletey - 12))
                        g4.DrawString(empty, fnt1, Brushes.Black, deletex - len91 + sh2.Length * 15, (deletey - 12))
                    End If
                End If
                len92 = len5 / bai
        End Select

        If write = True Then
            Dim apoint1 As New Point(ax, ay), apoint2 As New Point(x1, y1), apoint3 As New Point(x2, y2)
            Dim apoint4 As New Point(x3, y3), apoint5 As New Point(x4, y4), apoint6 As New Point(x5, y5)
            Dim apoint7 As New Point(x6, y6), apoint8 As New Point(bx, by)
            Dim apoints() As Point = {apoint1, apoint2, apoint3, apoint4, apoint5, apoint6, apoint7, apoint8}
            ' The spline runs through a, the six control points and b in that order. A tension of
            ' 0.2 keeps it close to the polyline between them.
            g4.DrawCurve(npen, apoints, 0.2F)
        End If
        G4Senatai = len92
    End Function

End Class
