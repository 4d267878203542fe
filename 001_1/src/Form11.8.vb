' Draws a dashed curve that bows to one side between points (ax,ay) and (bx,by), writes a label
' near its apex, and returns the straight-line distance divided by bai. It first works out the
' segment's angle and length and derives six control points, three near each end. It then derives
' a label anchor from a further pair of points set slightly outside the curve. The modori value
' chooses the label text and layout, and write gates every drawing call, so write = False only
' measures. The code sets the dash pattern on npen and draws through g4 with fnt1, fntcc and
' pen2b.
Option Strict On
Partial Public Class Form11
    Inherits System.Windows.Forms.Form

    '2点の間に曲線を作図し、線の長さの文字を書く
    'ax,ay,bx,by:2点、syurui:右=1、左=2、modori:表示の種類(0～3)、sh:文字、sen:cmを付けるか、write:作図するか
    '線の長さを戻り値として返す

    Public Function G4Senatai(ax As Integer, ay As Integer, bx As Integer, by As Integer,
                                  bai As Integer, syurui As Integer, sh As String, sen As Boolean, modori As Integer,
                                  write As Boolean) As Integer

        Dim f As String
        Dim h As String  '線の長さの文字
        Dim sh0 As Single

        Dim kax, kay As Integer
        kax = CInt((ax + bx) / 2)
        kay = CInt((ay + by) / 2)
        ' The dash pattern is set here and stays on npen after return; the curve drawn at the end
        ' uses it.
        npen.DashPattern = New Single() {4.0F, 4.0F, 4.0F, 4.0F}

        'bx,by ax,ay座標
        sh0 = CSng(System.Math.Atan2(by - ay, bx - ax) * 180 / System.Math.PI)

        Dim d8 As Integer
        ' Pixel length rounded to an integer; it sets the spacing of the control points and gives
        ' the returned value.
        d8 = CInt(Math.Sqrt(Math.Pow(ax - bx, 2) + Math.Pow(ay - by, 2)))
        Dim d1, d2, d3 As Integer
        ' Control points sit 1/7, 2/7 and 3/7 of the length from each end; d8 = 700 gives 100, 200
        ' and 300.
        d1 = CInt(d8 / 7)
        d2 = CInt(d8 * 2 / 7)
        d3 = CInt(d8 * 3 / 7)

        Dim tanarufa As Single
        ' The angle whose tangent is 80/d8, so the bow widens as the line shortens: about 6.5° at
        ' d8 = 700 and 48.8° at d8 = 70. At 700 the innermost point lies about 300·sin 6.5° ≈ 34
        ' px off the line.
        tanarufa = System.Math.Abs(CSng(System.Math.Atan2(80, d8) * 180 / System.Math.PI))
        Dim tanbarufa As Single
        ' Uses 110 instead of 80 (about 8.9° at d8 = 700), so these points lie outside the curve
        ' and leave room for the label.
        tanbarufa = System.Math.Abs(CSng(System.Math.Atan2(110, d8) * 180 / System.Math.PI))
        Dim cax1, cax2, cbx1, cbx2, cax3, cbx3, cay1, cay2, cby1, cby2, cay3, cby3 As Integer
        Dim cax4, cay4, cbx4, cby4 As Integer

        ' With syurui 1, points from A turn by +angle from sh0 and points from B turn by −angle
        ' from the reversed direction 180+sh0, so the two halves mirror each other. Any other
        ' syurui takes the Else branch with the signs swapped, which bows the curve the other way.
        ' The multipliers 1.5, 1.2 and 1 make the nearer points steeper, so the curve leaves each
        ' end sharply and flattens toward the middle.
        If syurui = 1 Then
            cax1 = CInt(ax + d1 * System.Math.Cos((sh0 + tanarufa * 1.5) / 180 * System.Math.PI))
            cay1 = CInt(ay + d1 * System.Math.Sin((sh0 + tanarufa * 1.5) / 180 * System.Math.PI))
            cax2 = CInt(ax + d2 * System.Math.Cos((sh0 + tanarufa * 1.2) / 180 * System.Math.PI))
            cay2 = CInt(ay + d2 * System.Math.Sin((sh0 + tanarufa * 1.2) / 180 * System.Math.PI))
            cax3 = CInt(ax + d3 * System.Math.Cos((sh0 + tanarufa * 1) / 180 * System.Math.PI))
            cay3 = CInt(ay + d3 * System.Math.Sin((sh0 + tanarufa * 1) / 180 * System.Math.PI))
            cbx3 = CInt(bx + d3 * System.Math.Cos((180 + sh0 - tanarufa * 1) / 180 * System.Math.PI))
            cby3 = CInt(by + d3 * System.Math.Sin((180 + sh0 - tanarufa * 1) / 180 * System.Math.PI))
            cbx2 = CInt(bx + d2 * System.Math.Cos((180 + sh0 - tanarufa * 1.2) / 180 * System.Math.PI))
            cby2 = CInt(by + d2 * System.Math.Sin((180 + sh0 - tanarufa * 1.2) / 180 * System.Math.PI))
            cbx1 = CInt(bx + d1 * System.Math.Cos((180 + sh0 - tanarufa * 1.5) / 180 * System.Math.PI))
            cby1 = CInt(by + d1 * System.Math.Sin((180 + sh0 - tanarufa * 1.5) / 180 * System.Math.PI))

            ' This fourth pair is not part of the curve; only its midpoint is used, as the label
            ' anchor.
            cax4 = CInt(ax + d3 * System.Math.Cos((sh0 + tanbarufa * 1) / 180 * System.Math.PI))
            cay4 = CInt(ay + d3 * System.Math.Sin((sh0 + tanbarufa * 1) / 180 * System.Math.PI))
            cbx4 = CInt(bx + d3 * System.Math.Cos((180 + sh0 - tanbarufa * 1) / 180 * System.Math.PI))
            cby4 = CInt(by + d3 * System.Math.Sin((180 + sh0 - tanbarufa * 1) / 180 * System.Math.PI))

        Else
            cax1 = CInt(ax + d1 * System.Math.Cos((sh0 - tanarufa * 1.5) / 180 * System.Math.PI))
            cay1 = CInt(ay + d1 * System.Math.Sin((sh0 - tanarufa * 1.5) / 180 * System.Math.PI))
            cax2 = CInt(ax + d2 * System.Math.Cos((sh0 - tanarufa * 1.2) / 180 * System.Math.PI))
            cay2 = CInt(ay + d2 * System.Math.Sin((sh0 - tanarufa * 1.2) / 180 * System.Math.PI))
            cax3 = CInt(ax + d3 * System.Math.Cos((sh0 - tanarufa * 1) / 180 * System.Math.PI))
            cay3 = CInt(ay + d3 * System.Math.Sin((sh0 - tanarufa * 1) / 180 * System.Math.PI))
            cbx3 = CInt(bx + d3 * System.Math.Cos((180 + sh0 + tanarufa * 1) / 180 * System.Math.PI))
            cby3 = CInt(by + d3 * System.Math.Sin((180 + sh0 + tanarufa * 1) / 180 * System.Math.PI))
            cbx2 = CInt(bx + d2 * System.Math.Cos((180 + sh0 + tanarufa * 1.2) / 180 * System.Math.PI))
            cby2 = CInt(by + d2 * System.Math.Sin((180 + sh0 + tanarufa * 1.2) / 180 * System.Math.PI))
            cbx1 = CInt(bx + d1 * System.Math.Cos((180 + sh0 + tanarufa * 1.5) / 180 * System.Math.PI))
            cby1 = CInt(by + d1 * System.Math.Sin((180 + sh0 + tanarufa * 1.5) / 180 * System.Math.PI))

            cax4 = CInt(ax + d3 * System.Math.Cos((sh0 - tanbarufa * 1) / 180 * System.Math.PI))
            cay4 = CInt(ay + d3 * System.Math.Sin((sh0 - tanbarufa * 1) / 180 * System.Math.PI))
            cbx4 = CInt(bx + d3 * System.Math.Cos((180 + sh0 + tanbarufa * 1) / 180 * System.Math.PI))
            cby4 = CInt(by + d3 * System.Math.Sin((180 + sh0 + tanbarufa * 1) / 180 * System.Math.PI))
        End If

        Dim shx1, shy1 As Integer
        ' The anchor is the midpoint of the two outer points, so it sits beyond the curve's apex.
        shx1 = CInt((cax4 + cbx4) / 2)
        shy1 = CInt((cay4 + cby4) / 2)
        ' A squared distance under 1000 means the anchor is within about 31.6 px of the segment
        ' midpoint; only its x offset from the midpoint is stretched by 1.8, and y is unchanged.
        If Math.Pow(shx1 - kax, 2) + Math.Pow(shy1 - kay, 2) < 1000 Then
            shx1 = CInt((shx1 - kax) * 1.8 + kax)
        End If

        ' Nudges the label 10 px horizontally, left for syurui 1 and right for any other value.
        If syurui = 1 Then
            shx1 = shx1 - 10
        Else
            shx1 = shx1 + 10
        End If

        '線の長さを戻り値として返す
        '辺の長さを表す
        f = ""
        ' modori 0 and 2 write sh, and 1 and 3 write the rounded length. Any other value writes
        ' nothing and never assigns the result, so the function returns 0.
        If modori = 0 Then
            h = sh
            If sen = True Then
                f = "cm"
            End If
            Dim ss As String
            ss = h + f
            Dim haba2 As Integer '文字変換時用の幅
            ' Half the estimated width at 15 px per character, used to centre the text on the
            ' anchor: "12cm" gives 30, and 3 characters give 22.5, which CInt rounds to 22.
            haba2 = CInt(ss.Length() / 2 * 15)

            If write = True Then
                ' In ordinal order "{" follows "z", so this range picks labels that start with a
                ' lowercase letter. These are drawn in fntcc 6 px higher and moved 20 px further
                ' in the same direction as the earlier 10 px nudge.
                If (sh >= "a" And h < "{") Then
                    If syurui = 1 Then
                        shx1 = shx1 + 20
                    Else
                        shx1 = shx1 - 20
                    End If

                    g4.DrawString(h, fntcc, System.Drawing.Brushes.Black, shx1 - haba2, shy1 - 18)
                    ' The unit follows the label at 15 px per character plus 2.
                    g4.DrawString(f, fnt1,
                                  System.Drawing.Brushes.Black, shx1 - haba2 + h.Length * 15 + 2, shy1 - 12)
                Else
                    '文字を1文字ずつ作図
                    h = sh
                    ' Other labels are drawn one character at a time, 14 px apart, so a "√" can
                    ' get 5 px of extra room and an overbar.
                    Dim sx, kx, ky As Integer
                    sx = shx1 - haba2
                    kx = 0
                    ky = 0
                    For lsh1 As Integer = 1 To h.Length
                        If Microsoft.VisualBasic.Left(h, 1) = "√" Then
                            g4.DrawString("√", fnt1, System.Drawing.Brushes.Black, sx, shy1 - 12)
                            sx = sx + 14 + 5
                            kx = sx
                        Else
                            g4.DrawString(Microsoft.VisualBasic.Left(h, 1), fnt1,
                                          System.Drawing.Brushes.Black, sx, shy1 - 12)
                            sx = sx + 14
                        End If
                        h = h.Substring(1)
                    Next
                    ' The bar ends 7 px past the last character. For "√2" starting at sx = 100: √
                    ' at 100, kx = 119, "2" at 119, sx = 133, bar from 119 to 140.
                    ky = sx + 7

                    '√ 直線がある時
                    If kx <> 0 Then
                        g4.DrawLine(pen2b, kx, shy1 - 12 + 2, ky, shy1 - 12 + 1)
                    End If
                    g4.DrawString(f, fnt1,
                                  System.Drawing.Brushes.Black, sx + 5, shy1 - 12)

                End If
            End If

            ' The result is d8/bai rounded by CInt, with halves going to even. bai must be
            ' nonzero; otherwise the division yields infinity or NaN and CInt throws
            ' OverflowException.
            G4Senatai = CInt(d8 / bai)

            '辺を表す
        ElseIf modori = 1 Then
            ' Math.Round also rounds halves to even, so the label matches the return value: d8 =
            ' 25 with bai = 2 gives "12" and returns 12.
            h = System.Math.Round(d8 / bai).ToString
            If sen = True Then
                f = "cm"
            End If
            Dim ss As String
            ss = h + f
            Dim haba2 As Integer '文字変換時用の幅
            haba2 = CInt(ss.Length() / 2 * 15)

            If write = True Then
                ' Here the ±20 shift applies to every label, not only lowercase ones as in modori
                ' 0.
                If syurui = 1 Then
                    shx1 = shx1 + 20
                Else
                    shx1 = shx1 - 20
                End If
                ' Numeric text begins with a digit, which orders before "a", so ordinary lengths
                ' take the Else path.
                If (h >= "a" And h < "{") Then
                    g4.DrawString(h, fntcc, System.Drawing.Brushes.Black, shx1 - haba2, shy1 - 18)
                    g4.DrawString(f, fnt1,
                                  System.Drawing.Brushes.Black, shx1 - haba2 + h.Length * 15 + 2, shy1 - 12)
                Else
                    g4.DrawString(h, fnt1, System.Drawing.Brushes.Black, shx1 - haba2, shy1 - 12)
                    g4.DrawString(f, fnt1, System.Drawing.Brushes.Black, shx1 - haba2 + h.Length * 15, shy1 - 12)

                End If
            End If

            G4Senatai = CInt(d8 / bai)

        ElseIf modori = 2 Then
            h = sh
            If sen = True Then
                f = "cm"
            End If
            Dim ss As String
            ss = h + f
            Dim haba2 As Integer '文字変換時用の幅
            haba2 = CInt(ss.Length() / 2 * 15)

            If write = True Then
                ' A leading "#" marks a fraction written "#numerator/denominator#". For "#3/4#",
                ' the "/" at index 1 gives ssp "3", and the remaining "4# …" gives ssq "4". A
                ' missing "/" or closing "#" makes IndexOf return −1, and Left then throws
                ' ArgumentException.
                If Microsoft.VisualBasic.Left(h, 1) = "#" Then  '分数
                    h = sh
                    Dim sx, shy11, kx, ky, keta, kcnt6 As Integer
                    sx = shx1 - haba2
                    ' In this branch ky is a horizontal offset. shy11 lies 9 px above the anchor;
                    ' the numerator is drawn about 13 px above it, the denominator 11 px below,
                    ' and the bar 13 px below.
                    shy11 = shy1 - 20 + 11
                    h = h.Remove(0, 1) + " "
                    Dim n2 As Integer = h.IndexOf("/")
                    Dim ssp As String = Microsoft.VisualBasic.Left(h, n2)
                    h = h.Remove(0, n2 + 1) + "   　  "

                    n2 = h.IndexOf("#")
                    Dim ssq As String = Microsoft.VisualBasic.Left(h, n2)

                    h = h.Remove(0, n2) + "    　 "

                    ' A numerator of "0" draws a plain 0 with no bar; keta stays 0, so the unit
                    ' follows the digit closely.
                    If ssp = "0" Then   '分子が0.分数全体が0
                        g4.DrawString("0", fnt1,
                                      System.Drawing.Brushes.Black, sx + ky, shy11)
                        ky = ky + 15
                        kx = kx + 1
                    Else
                        ' A denominator of "1" prints the numerator alone, as a whole number.
                        If ssq = "1" Then
                            g4.DrawString(ssp, fnt1,
                                          System.Drawing.Brushes.Black, sx + ky, shy11)
                            ky = ky + ssp.Length * 15
                            kx = kx + ssp.ToString.Length
                        ElseIf ssp.ToString.Length < ssq.ToString.Length Then
                            Dim cymae2 As Integer   '分子の長さより分母の長さが大きい
                            ' A shorter numerator is moved right 7 px per character of difference
                            ' to centre it. The bar length keta counts 13 px per denominator
                            ' character plus 5. For "#3/16#": shift 7, keta 31, bar from sx+5 to
                            ' sx+38.
                            cymae2 = CInt((ssq.ToString.Length - ssp.ToString.Length) * 7)
                            g4.DrawString(ssp.ToString, fnt1,
                                     System.Drawing.Brushes.Black, sx + ky + 5 + cymae2, shy11 - 13)

                            g4.DrawString(ssq.ToString, fnt1,
                                           System.Drawing.Brushes.Black, sx + ky + 5, shy11 + 23 - 12)
                            keta = CInt(ssq.ToString.Length * 13 + 5)

                            g4.DrawLine(pen2b, sx + ky + 5, shy11 + 25 - 12,
                                        sx + ky + keta + 7, shy11 + 25 - 12)

                            kx = kx + ssq.ToString.Length + 1

                        Else
                            '分子の長さが分母の長さ以上の時
                            Dim cymae As Integer
                            ' Here the denominator is the one centred, under the longer numerator.
                            cymae = CInt((ssp.ToString.Length - ssq.ToString.Length) * 7)
                            Dim kymae, kymae5, kymae1, kymae3 As Integer
                            kymae = sx + ky + 5
                            kcnt6 = 0
                            kymae1 = 0
                            kymae5 = 0
                            kymae3 = 0 '初期化

                            For lsh1 As Integer = 0 To ssp.Length - 1
                                ' A "√" sets kymae1 to the overbar start 20 px past it, kcnt6 to
                                ' add 6 px to the fraction bar, and kymae3 to move the denominator
                                ' 2 px right. For "#√3/2#": √ at sx+5, "3" at sx+22, overbar from
                                ' sx+25 to sx+41, denominator at sx+14, fraction bar from sx+5 to
                                ' sx+44.
                                If ssp.Substring(lsh1, 1) = "√" Then

                                    g4.DrawString("√", fnt1, System.Drawing.Brushes.Black, kymae, shy11 - 12)

                                    kymae1 = kymae + 15 + 5
                                    kymae = kymae + 15 + 2
                                    kcnt6 = 6
                                    kymae3 = 2

                                Else

                                    g4.DrawString(ssp.Substring(lsh1, 1), fnt1, System.Drawing.Brushes.Black, kymae, shy11 - 13)
                                    kymae = kymae + 14
                                End If
                            Next
                            If kcnt6 = 6 Then

                                kymae5 = kymae + 5 '√ の最後のひげ
                                g4.DrawLine(pen2b, kymae1, shy11 - 10, kymae5, shy11 - 10)

                            End If

                            g4.DrawString(ssq.ToString, fnt1,
                                           System.Drawing.Brushes.Black, sx + ky + 5 + cymae + kymae3, shy11 + 23 - 12)
                            keta = CInt(ssp.ToString.Length * 13 + 5)

                            g4.DrawLine(pen2b, sx + ky + 5, shy11 + 25 - 12,
                                        sx + ky + keta + 7 + kcnt6, shy11 + 25 - 12)

                        End If
                    End If
                    ' The unit goes 5 px past the end of the fraction bar, on the anchor's text
                    ' line (shy1−12) rather than on shy11.
                    If sen = True Then
                        g4.DrawString(f, fnt1,
                                  System.Drawing.Brushes.Black, sx + ky + keta + 7 + kcnt6 + 5, shy1 - 12)
                    End If
                Else
                    If (sh >= "a" And h < "{") Then

                        If syurui = 1 Then
                            ' Lowercase labels here get a net shift of ±10 instead of ±20.
                            shx1 = shx1 + 20 - 10
                        Else
                            shx1 = shx1 - 20 + 10
                        End If

                        g4.DrawString(h, fntcc, System.Drawing.Brushes.Black, shx1 - haba2, shy1 - 18)
                        g4.DrawString(f, fnt1,
                                      System.Drawing.Brushes.Black, shx1 - haba2 + h.Length * 15 + 2, shy1 - 12)

                    Else
                        '文字を1文字ずつ作図
                        h = sh
                        Dim sx, kx, ky As Integer
                        sx = shx1 - haba2
                        kx = 0
                        ky = 0
                        For lsh1 As Integer = 1 To h.Length
                            If Microsoft.VisualBasic.Left(h, 1) = "√" Then
                                g4.DrawString("√", fnt1, System.Drawing.Brushes.Black, sx, shy1 - 12)
                                sx = sx + 14 + 5
                                kx = sx
                            Else
                                g4.DrawString(Microsoft.VisualBasic.Left(h, 1), fnt1,
                                              System.Drawing.Brushes.Black, sx, shy1 - 12)
                                sx = sx + 14
                            End If
                            h = h.Substring(1)
                        Next
                        ky = sx + 7

                        '√ 直線がある時
                        If kx <> 0 Then
                            g4.DrawLine(pen2b, kx, shy1 - 12 + 2, ky, shy1 - 12 + 1)
                        End If
                        ' Unlike modori 0, the unit is drawn only when sen is set.
                        If sen = True Then
                            g4.DrawString(f, fnt1,
                              System.Drawing.Brushes.Black, sx + 5, shy1 - 12)
                        End If

                    End If
                End If
            End If

            G4Senatai = CInt(d8 / bai)

        ElseIf modori = 3 Then
            ' Same as modori 1 except there is no ±20 shift, so the label stays on the anchor.
            h = System.Math.Round(d8 / bai).ToString
            If sen = True Then
                f = "cm"
            End If
            Dim ss As String
            ss = h + f
            Dim haba2 As Integer '文字変換時用の幅
            haba2 = CInt(ss.Length() / 2 * 15)
            If write = True Then
                If (h >= "a" And h < "{") Then
                    g4.DrawString(h, fntcc, System.Drawing.Brushes.Black, shx1 - haba2, shy1 - 18)
                    g4.DrawString(f, fnt1,
                                  System.Drawing.Brushes.Black, shx1 - haba2 + h.Length * 15 + 2, shy1 - 12)
                Else

                    g4.DrawString(h, fnt1,
                                  System.Drawing.Brushes.Black, shx1 - haba2, shy1 - 12)


                    g4.DrawString(f, fnt1,
                                  System.Drawing.Brushes.Black, shx1 - haba2 + h.Length * 15, shy1 - 12)

                End If
            End If
            G4Senatai = CInt(d8 / bai)
        End If

        ' The curve is drawn after the label. The points run A, three near A, three near B, then
        ' B, so the spline passes through all eight in order along the segment.
        If write = True Then

            Dim PointA As New Point(ax, ay)
            Dim PointB As New Point(cax1, cay1)
            Dim PointC As New Point(cax2, cay2)
            Dim PointD As New Point(cax3, cay3)
            Dim PointE As New Point(cbx3, cby3)
            Dim PointF As New Point(cbx2, cby2)
            Dim PointG As New Point(cbx1, cby1)
            Dim PointH As New Point(bx, by)
            Dim points() As Point = New Point() {PointA, PointB, PointC,
                    PointD, PointE, PointF, PointG, PointH}
            ' A tension of 0.2 keeps the spline close to straight segments between points,
            ' smoothing only the joints. It is drawn with the dashed npen.
            g4.DrawCurve(npen, points, 0.2F)

        End If
    End Function
End Class
