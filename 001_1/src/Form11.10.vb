' Measures the angle at the vertex (x2, y2) between the arms to (x1, y1) and (x3, y3), marks it,
' and extends a segment by a given length. Kakudo, GKakudo and G4Kakudo share one body and differ
' only in where they draw: g, pg and g4. Each turns both arms into degrees with Atan2 and folds
' them so the sweep between them is at most 180. It can then draw the arms and, when kei is True,
' an arc, a right-angle square or a text label chosen by sen and hyouji, using the shared pens
' pen1b to pen4b and fonts fnt1, fntc and fntcc. All three return the same five-slot Single array,
' and with ka and kei both False they draw nothing and only measure; Entyou is pure arithmetic and
' draws nothing.
Partial Public Class Form11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Measures the angle at (x2, y2) and draws on g. siti is the arc radius in pixels, hiti the
    ''' distance of the label from the vertex along the bisector, and st the caller's text for
    ''' hyouji 2 to 4. The result holds ar(1) = arm angle a after folding, ar(2) = b, ar(3) = signed
    ''' b - a and ar(4) = its rounded size; ar(0) is never written.
    ''' </summary>
    Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim ar(4) As Single
        Dim aa As Single, bb As Single, cc As Single
        Dim x, y As Integer
        Dim a, b As Single
        Dim kake As String
        ' Atan2 on screen coordinates, where y grows downward, gives degrees in (-180, 180]
        ' measured clockwise from the positive x axis. DrawArc uses the same convention for its
        ' start and sweep angles, so no sign flip is needed.
        a = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        b = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka = True Then
            ' Whatever sen selects, the arms are drawn with pen2b.
            g.DrawLine(pen2b, x2, y2, x1, y1)
            g.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' Folds a by 360 so the two directions differ by at most 180 and the arc covers the inner
        ' angle. Example: a = 170 and b = -170 differ by 340; a is not negative, so it becomes
        ' -190 and b - a = 20. With a = -170 and b = 170, a becomes 190 and b - a = -20.
        If Math.Abs(b - a) > 180 Then
            If a + 360 < 360 Then
                a = 360 + a
            Else
                a = -360 + a
            End If
        End If

        ' cc, the smaller direction, becomes DrawArc's start angle, bb the positive sweep and aa
        ' the far arm. Example: a = -190 and b = -170 give cc = -190, bb = 20 and aa = -170.
        If a > b Then
            aa = a
            cc = b
            bb = a - b
        Else
            aa = b
            cc = a
            bb = b - a
        End If
        ' pen draws the inner arc and pen2 the outer one. Cases 1 to 4 set only pen because they
        ' draw a single arc; cases 5 to 7 also set pen2 for a second arc 3 pixels further out.
        Dim pen As Pen
        Dim pen2 As Pen
        pen = pen1b
        pen2 = pen1b
        ' With kei False no arc, square or label is drawn, but the angles are still computed and
        ' returned.
        If kei = True Then
            Select Case sen
                Case 1
                    pen = pen1b
                Case 2
                    pen = pen2b
                Case 3
                    pen = pen3b
                Case 4
                    pen = pen4b
                Case 5
                    pen = pen1b
                    pen2 = pen1b
                Case 6
                    pen = pen2b
                    pen2 = pen2b
                Case 7
                    pen = pen1b
                    pen2 = pen3b

            End Select
            ' kake starts as the caller's text; only hyouji 1 replaces it with the measured
            ' degrees.
            kake = st
            ' hyouji picks the mark. A negative value draws nothing, 0 the arc only, and 1 the
            ' measured angle or a right-angle square. 2 and 4 draw st in fntcc and fntc at
            ' different offsets, and 3 draws st, or a square when st is "90".
            Select Case hyouji
                Case Is < 0

                Case 0
                    ' Here and in the later cases, sen 0 suppresses the arc, 1 to 4 draw one arc
                    ' of radius siti, 5 to 7 add a second arc with pen2, and any other value draws
                    ' no arc.
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            ' The bounding square is centred on the vertex, so the arc has radius
                            ' siti. Example: vertex (100, 100) and siti 20 give the rectangle (80,
                            ' 80, 40, 40).
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                        Case 5 To 7
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                            ' Moving the corner 3 up and left while growing the size by 6 keeps
                            ' the second arc concentric, 3 pixels outside the first.
                            g.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                    End Select
                Case 1
                    ' The size is rounded to whole degrees before the test, so 89.6 counts as 90
                    ' and gets the square instead of a label.
                    kake = (Math.Round(Math.Abs(b - a))).ToString
                    If kake = "90" Then
                        ' For the right-angle square, one corner lies on each arm at distance siti
                        ' and the outer corner at siti * 1.42 along cc + 45, the bisector of a
                        ' right angle; 1.42 is close to the square root of 2. Example: vertex (0,
                        ' 0), siti 20 and cc = 0 give the corners (20, 0), (20, 20) and (0, 20).
                        ' This branch draws no arc.
                        x = CInt(x2 + siti * Math.Cos((cc) / 180 * Math.PI))
                        y = CInt(y2 + siti * Math.Sin((cc) / 180 * Math.PI))
                        Dim kx As Integer = CInt(x2 + siti * 1.42 * Math.Cos((cc + 45) / 180 * Math.PI))
                        Dim ky As Integer = CInt(y2 + siti * 1.42 * Math.Sin((cc + 45) / 180 * Math.PI))
                        Dim c1 As Integer = CInt(x2 + siti * Math.Cos((aa) / 180 * Math.PI))
                        Dim c2 As Integer = CInt(y2 + siti * Math.Sin((aa) / 180 * Math.PI))
                        g.DrawLine(pen2b, x, y, kx, ky)
                        g.DrawLine(pen2b, c1, c2, kx, ky)
                    Else
                        ' The label sits hiti pixels from the vertex along the bisector (cc + aa)
                        ' / 2. The x offset of Length / 2 * 15 roughly centres the text: "45"
                        ' moves 15 pixels left, and y - 15 lifts it.
                        x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                        y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                        g.DrawString(kake & "°", fnt1, Brushes.Black, x - (kake.Length / 2 * 15), y - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                            Case 5 To 7
                                g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                                g.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                        End Select
                    End If
                Case 2
                    ' hyouji 2 prints st unchanged, with no degree sign, in fntcc, 5 pixels
                    ' further left and 20 up.
                    x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                    y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                    g.DrawString(kake, fntcc, Brushes.Black, x - (kake.Length / 2 * 15) - 5, y - 20)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                        Case 5 To 7
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                            g.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                    End Select
                Case 3
                    ' This is the same as hyouji 1 except that the text is the caller's st. The
                    ' square appears only when st is exactly "90", whatever the real angle is.
                    kake = st
                    If kake = "90" Then
                        x = CInt(x2 + siti * Math.Cos((cc) / 180 * Math.PI))
                        y = CInt(y2 + siti * Math.Sin((cc) / 180 * Math.PI))
                        Dim kx As Integer = CInt(x2 + siti * 1.42 * Math.Cos((cc + 45) / 180 * Math.PI))
                        Dim ky As Integer = CInt(y2 + siti * 1.42 * Math.Sin((cc + 45) / 180 * Math.PI))
                        Dim c1 As Integer = CInt(x2 + siti * Math.Cos((aa) / 180 * Math.PI))
                        Dim c2 As Integer = CInt(y2 + siti * Math.Sin((aa) / 180 * Math.PI))
                        g.DrawLine(pen2b, x, y, kx, ky)
                        g.DrawLine(pen2b, c1, c2, kx, ky)
                    Else
                        x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                        y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                        g.DrawString(kake & "°", fnt1, Brushes.Black, x - (kake.Length / 2 * 15), y - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                            Case 5 To 7
                                g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                                g.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                        End Select
                    End If
                Case 4
                    kake = st
                    ' hyouji 4 prints st in fntc, 10 pixels further left, without the upward shift
                    ' the other labels use.
                    x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                    y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                    g.DrawString(kake, fntc, Brushes.Black, x - (kake.Length / 2 * 15) - 10, y)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                        Case 5 To 7
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                            g.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                    End Select
            End Select
        End If
        ' These slots are filled on every path, whether anything was drawn or not. Because a is
        ' the folded value, ar(1) can lie outside -180 to 180. ar(3) is positive when the (x3, y3)
        ' arm lies clockwise from the other on screen.
        ar(1) = a
        ar(2) = b
        ar(3) = b - a
        ' ar(4) is the rounded inner angle in 0 to 180, the same number hyouji 1 prints.
        ' Math.Round rounds halves to even, so 44.5 gives 44 and 45.5 gives 46.
        ar(4) = Math.Round(Math.Abs(b - a))
        Return ar
    End Function
    ''' <summary>
    ''' Does the same computation and marks as Kakudo, but draws every line, arc and label on pg
    ''' instead of g; for the same inputs it returns the same array.
    ''' </summary>
    Function GKakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim ar(4) As Single
        Dim aa As Single, bb As Single, cc As Single
        Dim x, y As Integer
        Dim a, b As Single
        Dim kake As String
        ' Example: vertex (0, 0) with ends (10, 0) and (0, 10) gives a = 0 and b = 90. There is no
        ' fold, so cc = 0, bb = 90 and aa = 90, and slots 1 to 4 return 0, 90, 90 and 90.
        a = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        b = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka = True Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' As in Kakudo, the fold keeps the arc on the inner side; without it, arms at 170 and -170
        ' would sweep 340 degrees.
        If Math.Abs(b - a) > 180 Then
            If a + 360 < 360 Then
                a = 360 + a
            Else
                a = -360 + a
            End If
        End If

        If a > b Then
            aa = a
            cc = b
            bb = a - b
        Else
            aa = b
            cc = a
            bb = b - a
        End If
        Dim pen As Pen
        Dim pen2 As Pen
        pen = pen1b
        pen2 = pen1b
        ' When kei is False, pen choice and all marks are skipped, and only the arms requested by
        ' ka reach pg.
        If kei = True Then
            Select Case sen
                Case 1
                    pen = pen1b
                Case 2
                    pen = pen2b
                Case 3
                    pen = pen3b
                Case 4
                    pen = pen4b
                Case 5
                    pen = pen1b
                    pen2 = pen1b
                Case 6
                    pen = pen2b
                    pen2 = pen2b
                Case 7
                    pen = pen1b
                    pen2 = pen3b

            End Select
            kake = st
            Select Case hyouji
                Case Is < 0

                Case 0
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                        Case 5 To 7
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                            pg.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                    End Select
                Case 1
                    kake = (Math.Round(Math.Abs(b - a))).ToString
                    ' A result that rounds to 90 draws only the square on pg, with no arc and no
                    ' text.
                    If kake = "90" Then
                        x = CInt(x2 + siti * Math.Cos((cc) / 180 * Math.PI))
                        y = CInt(y2 + siti * Math.Sin((cc) / 180 * Math.PI))
                        Dim kx As Integer = CInt(x2 + siti * 1.42 * Math.Cos((cc + 45) / 180 * Math.PI))
                        Dim ky As Integer = CInt(y2 + siti * 1.42 * Math.Sin((cc + 45) / 180 * Math.PI))
                        Dim c1 As Integer = CInt(x2 + siti * Math.Cos((aa) / 180 * Math.PI))
                        Dim c2 As Integer = CInt(y2 + siti * Math.Sin((aa) / 180 * Math.PI))
                        pg.DrawLine(pen2b, x, y, kx, ky)
                        pg.DrawLine(pen2b, c1, c2, kx, ky)
                    Else
                        x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                        y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                        pg.DrawString(kake & "°", fnt1, Brushes.Black, x - (kake.Length / 2 * 15), y - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                            Case 5 To 7
                                pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                                pg.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                        End Select
                    End If
                Case 2
                    x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                    y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                    ' kake still holds st here, set before the hyouji switch.
                    pg.DrawString(kake, fntcc, Brushes.Black, x - (kake.Length / 2 * 15) - 5, y - 20)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                        Case 5 To 7
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                            pg.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                    End Select
                Case 3
                    kake = st
                    ' st is compared as text, so "90.0" or " 90" falls through to the label
                    ' branch.
                    If kake = "90" Then
                        x = CInt(x2 + siti * Math.Cos((cc) / 180 * Math.PI))
                        y = CInt(y2 + siti * Math.Sin((cc) / 180 * Math.PI))
                        Dim kx As Integer = CInt(x2 + siti * 1.42 * Math.Cos((cc + 45) / 180 * Math.PI))
                        Dim ky As Integer = CInt(y2 + siti * 1.42 * Math.Sin((cc + 45) / 180 * Math.PI))
                        Dim c1 As Integer = CInt(x2 + siti * Math.Cos((aa) / 180 * Math.PI))
                        Dim c2 As Integer = CInt(y2 + siti * Math.Sin((aa) / 180 * Math.PI))
                        pg.DrawLine(pen2b, x, y, kx, ky)
                        pg.DrawLine(pen2b, c1, c2, kx, ky)
                    Else
                        x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                        y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                        pg.DrawString(kake & "°", fnt1, Brushes.Black, x - (kake.Length / 2 * 15), y - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                            Case 5 To 7
                                pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                                pg.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                        End Select
                    End If
                Case 4
                    kake = st
                    x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                    y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                    pg.DrawString(kake, fntc, Brushes.Black, x - (kake.Length / 2 * 15) - 10, y)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                        Case 5 To 7
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                            pg.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                    End Select
            End Select
        End If
        ' Every path fills these slots, so a call with ka and kei False is a pure measurement.
        ar(1) = a
        ar(2) = b
        ar(3) = b - a
        ar(4) = Math.Round(Math.Abs(b - a))
        Return ar
    End Function
    ''' <summary>
    ''' Third copy of the routine, drawing on g4. Each copy keeps its own fold, pen choice and label
    ''' offsets, so a geometry change must be made in all three.
    ''' </summary>
    Function G4Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim ar(4) As Single
        Dim aa As Single, bb As Single, cc As Single
        Dim x, y As Integer
        Dim a, b As Single
        Dim kake As String
        ' Example: vertex (50, 50) with ends (40, 50) and (50, 40) gives a = 180 and b = -90. The
        ' difference of 270 is over 180 and a is not negative, so a becomes -180, giving cc =
        ' -180, bb = 90 and aa = -90.
        a = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        b = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka = True Then
            g4.DrawLine(pen2b, x2, y2, x1, y1)
            g4.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        If Math.Abs(b - a) > 180 Then
            If a + 360 < 360 Then
                a = 360 + a
            Else
                a = -360 + a
            End If
        End If

        If a > b Then
            aa = a
            cc = b
            bb = a - b
        Else
            aa = b
            cc = a
            bb = b - a
        End If
        Dim pen As Pen
        Dim pen2 As Pen
        pen = pen1b
        pen2 = pen1b
        ' With kei False, only the arms from ka can appear on g4.
        If kei = True Then
            Select Case sen
                Case 1
                    pen = pen1b
                Case 2
                    pen = pen2b
                Case 3
                    pen = pen3b
                Case 4
                    pen = pen4b
                Case 5
                    pen = pen1b
                    pen2 = pen1b
                Case 6
                    pen = pen2b
                    pen2 = pen2b
                Case 7
                    pen = pen1b
                    pen2 = pen3b

            End Select
            kake = st
            Select Case hyouji
                Case Is < 0

                Case 0
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g4.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                        Case 5 To 7
                            g4.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                            g4.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                    End Select
                Case 1
                    ' In the example above the rounded text is "90", so the square is drawn with
                    ' corners along -180 and -90 and the outer corner along -135.
                    kake = (Math.Round(Math.Abs(b - a))).ToString
                    If kake = "90" Then
                        x = CInt(x2 + siti * Math.Cos((cc) / 180 * Math.PI))
                        y = CInt(y2 + siti * Math.Sin((cc) / 180 * Math.PI))
                        Dim kx As Integer = CInt(x2 + siti * 1.42 * Math.Cos((cc + 45) / 180 * Math.PI))
                        Dim ky As Integer = CInt(y2 + siti * 1.42 * Math.Sin((cc + 45) / 180 * Math.PI))
                        Dim c1 As Integer = CInt(x2 + siti * Math.Cos((aa) / 180 * Math.PI))
                        Dim c2 As Integer = CInt(y2 + siti * Math.Sin((aa) / 180 * Math.PI))
                        g4.DrawLine(pen2b, x, y, kx, ky)
                        g4.DrawLine(pen2b, c1, c2, kx, ky)
                    Else
                        x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                        y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                        g4.DrawString(kake & "°", fnt1, Brushes.Black, x - (kake.Length / 2 * 15), y - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                g4.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                            Case 5 To 7
                                g4.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                                g4.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                        End Select
                    End If
                Case 2
                    ' The bisector of the example is (-180 + -90) / 2 = -135, so the label goes up
                    ' and to the left of the vertex.
                    x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                    y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                    g4.DrawString(kake, fntcc, Brushes.Black, x - (kake.Length / 2 * 15) - 5, y - 20)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g4.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                        Case 5 To 7
                            g4.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                            g4.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                    End Select
                Case 3
                    kake = st
                    If kake = "90" Then
                        x = CInt(x2 + siti * Math.Cos((cc) / 180 * Math.PI))
                        y = CInt(y2 + siti * Math.Sin((cc) / 180 * Math.PI))
                        Dim kx As Integer = CInt(x2 + siti * 1.42 * Math.Cos((cc + 45) / 180 * Math.PI))
                        Dim ky As Integer = CInt(y2 + siti * 1.42 * Math.Sin((cc + 45) / 180 * Math.PI))
                        Dim c1 As Integer = CInt(x2 + siti * Math.Cos((aa) / 180 * Math.PI))
                        Dim c2 As Integer = CInt(y2 + siti * Math.Sin((aa) / 180 * Math.PI))
                        g4.DrawLine(pen2b, x, y, kx, ky)
                        g4.DrawLine(pen2b, c1, c2, kx, ky)
                    Else
                        x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                        y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                        g4.DrawString(kake & "°", fnt1, Brushes.Black, x - (kake.Length / 2 * 15), y - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                g4.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                            Case 5 To 7
                                g4.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                                g4.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                        End Select
                    End If
                Case 4
                    kake = st
                    x = CInt(x2 + hiti * Math.Cos(((cc + aa) / 2) / 180 * Math.PI))
                    y = CInt(y2 + hiti * Math.Sin(((cc + aa) / 2) / 180 * Math.PI))
                    g4.DrawString(kake, fntc, Brushes.Black, x - (kake.Length / 2 * 15) - 10, y)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g4.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)                     '開始角度と　描く角度
                        Case 5 To 7
                            g4.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, cc, bb)
                            g4.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, cc, bb)
                    End Select
            End Select
        End If
        ' Slot 0 is never written and stays 0.
        ar(1) = a
        ar(2) = b
        ar(3) = b - a
        ar(4) = Math.Round(Math.Abs(b - a))
        Return ar
    End Function
    ''' <summary>
    ''' Returns the point dd pixels beyond (x2, y2) on the line from (x1, y1) through (x2, y2).
    ''' Using 180 - a turns the cosine into -cos(a), and the minus on y turns the sine into -sin(a),
    ''' so the step points away from (x1, y1). When both points coincide, Atan2 gives 0 and the
    ''' point lands dd to the left of (x2, y2).
    ''' </summary>
    Function Entyou(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, dd As Integer) As Integer()
        ' x2,y2を延長  dd 線分の長さ  X1,y1はそれの線分の開始座標
        Dim ar(2) As Integer
        Dim a As Single
        Dim x, y As Integer
        ' Example: (x1, y1) = (0, 0), (x2, y2) = (10, 0) and dd = 5 give a = 180. cos 0 = 1 and
        ' sin 0 = 0, so the result is (15, 0).
        a = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ' CInt rounds to the nearest integer, halves to even, so the returned point is within half
        ' a pixel of the exact extension.
        x = CInt(x2 + dd * Math.Cos((180 - a) / 180 * Math.PI))
        y = CInt(y2 - dd * Math.Sin((180 - a) / 180 * Math.PI))
        ' ar(1) holds x and ar(2) holds y; ar(0) stays 0.
        ar(1) = x
        ar(2) = y
        Return ar
    End Function
End Class
