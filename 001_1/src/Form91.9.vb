' Measures and annotates angles for a geometry drawing, and extends a segment past its end point.
' Kakudo, GKakudo and G4Kakudo take the same arguments and run the same steps. Each turns the two
' rays from the vertex (x2,y2) into directions in degrees and adjusts them so the swept angle is
' at most 180. Each then optionally draws the rays and draws an arc, a label or a right-angle
' marker chosen by sen and hyouji. They differ only in the Graphics they draw on (g, pg and g4),
' and they share the form's pens pen1b to pen4b and fonts fnt1, fntc and fntcc, which must exist
' before any call. Each returns a Single array whose slots 1 to 4 hold both directions, their
' signed difference and the rounded size, while Entyou returns the point reached by continuing a
' segment beyond its second end.
Partial Public Class Form91
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Measures the angle at vertex (x2,y2) between the rays to (x1,y1) and (x3,y3) and draws it on
    ''' g. ka draws the two rays. kei enables all arc and label drawing. sen picks the arc style: 0
    ''' none, 1 to 4 one arc with pen1b to pen4b, 5 to 7 a double arc. siti is the arc radius, hiti
    ''' the label's distance from the vertex, hyouji the label mode and st the caller's label text.
    ''' The measurement runs whatever the flags, so ka = False and kei = False gives a pure
    ''' calculation.
    ''' </summary>
    Public Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        ' Sized 0 to 4, but slot 0 is never written, so callers read slots 1 to 4 only.
        Dim c(4) As Single
        ' Atan2 of the screen offsets gives the direction from the vertex to the first point in
        ' degrees, from -180 to 180. With y growing downward, a positive angle turns clockwise,
        ' the same sense DrawArc uses, so these values can feed DrawArc directly.
        Dim d As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        Dim e As Single = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        ' The rays always use pen2b, whatever sen is.
        If ka Then
            g.DrawLine(pen2b, x2, y2, x1, y1)
            g.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' When the two directions are more than 180 apart, the short way round crosses the ±180
        ' seam, and moving d a full turn to e's side brings the gap under 180. Example: d = 170
        ' and e = -170 give a gap of 340; d is not negative, so d becomes -190 and the gap to e is
        ' 20.
        If Math.Abs(e - d) > 180 Then
            ' This test is true exactly when d is negative, so a negative d gains 360 and a
            ' non-negative d loses 360. Example: d = -170 with e = 170 makes d = 190.
            If d + 360 < 360 Then
                d = 360 + d
            Else
                d = -360 + d
            End If
        End If
        Dim f, h, i As Single
        ' f becomes the start angle, h the end angle and i the positive sweep passed to DrawArc,
        ' so the arc always covers the smaller angle between the rays. For d = 190 and e = 170
        ' this gives f = 170, h = 190 and i = 20; equal directions give i = 0.
        If d > e Then
            h = d
            f = e
            i = d - e
        Else
            h = e
            f = d
            i = e - d
        End If
        Dim j As String
        ' Both pens default to pen1b, so they are set even when kei is False or sen is outside 1
        ' to 7. l is used only by the outer arc of styles 5 to 7.
        Dim k As Pen = pen1b
        Dim l As Pen = pen1b
        ' With kei False, nothing beyond the optional rays is drawn, but the return values below
        ' are still filled.
        If kei Then
            Select Case sen
                Case 1
                    k = pen1b
                Case 2
                    k = pen2b
                Case 3
                    k = pen3b
                Case 4
                    k = pen4b
                Case 5
                    k = pen1b
                    l = pen1b
                Case 6
                    k = pen2b
                    l = pen2b
                Case 7
                    k = pen1b
                    l = pen3b
            End Select
            j = st
            ' m,n hold the label anchor on the bisector. o,r, p,s and q,t are the three points of
            ' the right-angle marker. Assigning the Double results to these Integer locals rounds
            ' them to whole pixels.
            Dim m, n, o, p, q, r, s, t As Integer
            ' Label modes: negative draws nothing, 0 draws the arc only, 1 the measured degrees, 2
            ' st unchanged in fntcc, 3 st with a degree sign or a marker when st is 90, 4 st
            ' unchanged in fntc. Values above 4 match no case and draw nothing here.
            Select Case hyouji
                Case Is < 0
                Case 0
                    ' sen 0, and any sen outside 0 to 7, draws no arc. For styles 5 to 7 the
                    ' second arc's square starts 3 px further up and left and is 6 px wider, so it
                    ' is concentric with radius siti + 3.
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                        Case 5 To 7
                            g.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            g.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                    End Select
                Case 1
                    ' Math.Round rounds halves to even, so both 89.6 and 90.5 show as 90. The same
                    ' rounded value is returned in c(4).
                    j = Math.Round(Math.Abs(e - d)).ToString()
                    ' A rounded 90 gets a square corner marker instead of a number and an arc.
                    If j = "90" Then
                        ' o,r and q,t lie at radius siti on each ray, and p,s lies at 1.42 times
                        ' siti in direction f + 45, near the far corner of a square of side siti.
                        ' Example at vertex (100,100) with f = 0 and siti = 20: o,r = (120,100),
                        ' p,s = (120,120), q,t = (100,120). f + 45 is the bisector only because
                        ' the sweep is about 90 here.
                        o = x2 + siti * Math.Cos(f / 180 * Math.PI)
                        r = y2 + siti * Math.Sin(f / 180 * Math.PI)
                        p = x2 + siti * 1.42 * Math.Cos((f + 45) / 180 * Math.PI)
                        s = y2 + siti * 1.42 * Math.Sin((f + 45) / 180 * Math.PI)
                        q = x2 + siti * Math.Cos(h / 180 * Math.PI)
                        t = y2 + siti * Math.Sin(h / 180 * Math.PI)
                        g.DrawLine(pen2b, o, r, p, s)
                        g.DrawLine(pen2b, q, t, p, s)
                    Else
                        ' The label sits hiti from the vertex along the bisector (f + h) / 2.
                        ' Subtracting 7.5 px per character of j roughly centres the text, and 15
                        ' px lifts it; the degree sign is not counted in the width. Example: j =
                        ' "45" shifts the text 15 px left.
                        m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                        n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                        g.DrawString(j & "°", fnt1, Brushes.Black, m - j.Length / 2 * 15, n - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            Case 5 To 7
                                g.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                                g.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                        End Select
                    End If
                Case 2
                    m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                    n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                    ' Mode 2 prints st as set above, with no degree sign, in fntcc, shifted 5 px
                    ' further left and 20 px up rather than 15.
                    g.DrawString(j, fntcc, Brushes.Black, m - j.Length / 2 * 15 - 5, n - 20)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                        Case 5 To 7
                            g.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            g.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                    End Select
                Case 3
                    ' Mode 3 works like mode 1 but uses the caller's text: only st exactly equal
                    ' to "90" gives the marker, whatever the measured angle is.
                    j = st
                    If j = "90" Then
                        o = x2 + siti * Math.Cos(f / 180 * Math.PI)
                        r = y2 + siti * Math.Sin(f / 180 * Math.PI)
                        p = x2 + siti * 1.42 * Math.Cos((f + 45) / 180 * Math.PI)
                        s = y2 + siti * 1.42 * Math.Sin((f + 45) / 180 * Math.PI)
                        q = x2 + siti * Math.Cos(h / 180 * Math.PI)
                        t = y2 + siti * Math.Sin(h / 180 * Math.PI)
                        g.DrawLine(pen2b, o, r, p, s)
                        g.DrawLine(pen2b, q, t, p, s)
                    Else
                        m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                        n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                        g.DrawString(j & "°", fnt1, Brushes.Black, m - j.Length / 2 * 15, n - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            Case 5 To 7
                                g.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                                g.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                        End Select
                    End If
                Case 4
                    j = st
                    m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                    n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                    ' Mode 4 prints st in fntc, 10 px further left than the centred position and
                    ' at the bisector point's own height, with no upward shift.
                    g.DrawString(j, fntc, Brushes.Black, m - j.Length / 2 * 15 - 10, n)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                        Case 5 To 7
                            g.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            g.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                    End Select
            End Select
        End If
        ' d is the value after the ±360 adjustment, so c(1) may lie outside -180 to 180, for
        ' example -190. c(3) is signed, and c(4) is never more than 180.
        c(1) = d
        c(2) = e
        c(3) = e - d
        c(4) = Math.Round(Math.Abs(e - d))
        Return c
    End Function

    ''' <summary>
    ''' Same parameters, steps and return array as Kakudo, but every ray, arc, marker and label is
    ''' drawn on pg instead of g.
    ''' </summary>
    Public Function GKakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim c(4) As Single
        ' If (x1,y1) equals the vertex, Atan2(0, 0) gives 0, so that ray counts as pointing along
        ' +x. The same holds for (x3,y3) below.
        Dim d As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        Dim e As Single = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' After this step |e - d| is at most 180, which keeps the sweep i and the rounded label
        ' within a half turn.
        If Math.Abs(e - d) > 180 Then
            If d + 360 < 360 Then
                d = 360 + d
            Else
                d = -360 + d
            End If
        End If
        Dim f, h, i As Single
        If d > e Then
            h = d
            f = e
            i = d - e
        Else
            h = e
            f = d
            i = e - d
        End If
        Dim j As String
        Dim k As Pen = pen1b
        Dim l As Pen = pen1b
        ' Pen selection and all drawing below depend on kei, exactly as in Kakudo.
        If kei Then
            Select Case sen
                Case 1
                    k = pen1b
                Case 2
                    k = pen2b
                Case 3
                    k = pen3b
                Case 4
                    k = pen4b
                Case 5
                    k = pen1b
                    l = pen1b
                Case 6
                    k = pen2b
                    l = pen2b
                Case 7
                    k = pen1b
                    l = pen3b
            End Select
            j = st
            Dim m, n, o, p, q, r, s, t As Integer
            Select Case hyouji
                Case Is < 0
                Case 0
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                        Case 5 To 7
                            pg.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            pg.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                    End Select
                Case 1
                    j = Math.Round(Math.Abs(e - d)).ToString()
                    ' The marker test compares the rounded text, so an angle within half a degree
                    ' of 90 also gets the marker instead of a number.
                    If j = "90" Then
                        o = x2 + siti * Math.Cos(f / 180 * Math.PI)
                        r = y2 + siti * Math.Sin(f / 180 * Math.PI)
                        p = x2 + siti * 1.42 * Math.Cos((f + 45) / 180 * Math.PI)
                        s = y2 + siti * 1.42 * Math.Sin((f + 45) / 180 * Math.PI)
                        q = x2 + siti * Math.Cos(h / 180 * Math.PI)
                        t = y2 + siti * Math.Sin(h / 180 * Math.PI)
                        pg.DrawLine(pen2b, o, r, p, s)
                        pg.DrawLine(pen2b, q, t, p, s)
                    Else
                        m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                        n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                        pg.DrawString(j & "°", fnt1, Brushes.Black, m - j.Length / 2 * 15, n - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                pg.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            Case 5 To 7
                                pg.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                                pg.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                        End Select
                    End If
                Case 2
                    m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                    n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                    ' st is drawn verbatim here, so an empty st draws no visible text but still
                    ' draws the arc for sen 1 to 7.
                    pg.DrawString(j, fntcc, Brushes.Black, m - j.Length / 2 * 15 - 5, n - 20)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                        Case 5 To 7
                            pg.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            pg.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                    End Select
                Case 3
                    j = st
                    If j = "90" Then
                        o = x2 + siti * Math.Cos(f / 180 * Math.PI)
                        r = y2 + siti * Math.Sin(f / 180 * Math.PI)
                        p = x2 + siti * 1.42 * Math.Cos((f + 45) / 180 * Math.PI)
                        s = y2 + siti * 1.42 * Math.Sin((f + 45) / 180 * Math.PI)
                        q = x2 + siti * Math.Cos(h / 180 * Math.PI)
                        t = y2 + siti * Math.Sin(h / 180 * Math.PI)
                        pg.DrawLine(pen2b, o, r, p, s)
                        pg.DrawLine(pen2b, q, t, p, s)
                    Else
                        m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                        n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                        pg.DrawString(j & "°", fnt1, Brushes.Black, m - j.Length / 2 * 15, n - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                pg.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            Case 5 To 7
                                pg.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                                pg.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                        End Select
                    End If
                Case 4
                    j = st
                    m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                    n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                    pg.DrawString(j, fntc, Brushes.Black, m - j.Length / 2 * 15 - 10, n)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                        Case 5 To 7
                            pg.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            pg.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                    End Select
            End Select
        End If
        ' The returned values do not depend on ka, kei, sen or hyouji, only on the three points.
        c(1) = d
        c(2) = e
        c(3) = e - d
        c(4) = Math.Round(Math.Abs(e - d))
        Return c
    End Function

    ''' <summary>
    ''' Same parameters, steps and return array as Kakudo, but the drawing goes to g4 instead of g.
    ''' </summary>
    Public Function G4Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim c(4) As Single
        Dim d As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        Dim e As Single = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka Then
            g4.DrawLine(pen2b, x2, y2, x1, y1)
            g4.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' For d = -170 and e = 170, the adjustment makes d = 190, then f = 170 and i = 20, so the
        ' arc spans the 20 degrees around the -x direction.
        If Math.Abs(e - d) > 180 Then
            If d + 360 < 360 Then
                d = 360 + d
            Else
                d = -360 + d
            End If
        End If
        Dim f, h, i As Single
        If d > e Then
            h = d
            f = e
            i = d - e
        Else
            h = e
            f = d
            i = e - d
        End If
        Dim j As String
        Dim k As Pen = pen1b
        Dim l As Pen = pen1b
        If kei Then
            Select Case sen
                Case 1
                    k = pen1b
                Case 2
                    k = pen2b
                Case 3
                    k = pen3b
                Case 4
                    k = pen4b
                Case 5
                    k = pen1b
                    l = pen1b
                Case 6
                    k = pen2b
                    l = pen2b
                Case 7
                    k = pen1b
                    l = pen3b
            End Select
            j = st
            Dim m, n, o, p, q, r, s, t As Integer
            Select Case hyouji
                Case Is < 0
                Case 0
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g4.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                        Case 5 To 7
                            g4.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            g4.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                    End Select
                Case 1
                    j = Math.Round(Math.Abs(e - d)).ToString()
                    If j = "90" Then
                        o = x2 + siti * Math.Cos(f / 180 * Math.PI)
                        r = y2 + siti * Math.Sin(f / 180 * Math.PI)
                        ' 1.42 is slightly above the square root of 2, so p,s lies a fraction of a
                        ' pixel beyond the exact square corner before rounding.
                        p = x2 + siti * 1.42 * Math.Cos((f + 45) / 180 * Math.PI)
                        s = y2 + siti * 1.42 * Math.Sin((f + 45) / 180 * Math.PI)
                        q = x2 + siti * Math.Cos(h / 180 * Math.PI)
                        t = y2 + siti * Math.Sin(h / 180 * Math.PI)
                        g4.DrawLine(pen2b, o, r, p, s)
                        g4.DrawLine(pen2b, q, t, p, s)
                    Else
                        m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                        n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                        ' For j = "135", the text starts 22.5 px left of the bisector point, and
                        ' the Integer anchor m,n has already been rounded.
                        g4.DrawString(j & "°", fnt1, Brushes.Black, m - j.Length / 2 * 15, n - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g4.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            Case 5 To 7
                                g4.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                                g4.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                        End Select
                    End If
                Case 2
                    m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                    n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                    g4.DrawString(j, fntcc, Brushes.Black, m - j.Length / 2 * 15 - 5, n - 20)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g4.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                        Case 5 To 7
                            g4.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            g4.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                    End Select
                Case 3
                    j = st
                    If j = "90" Then
                        o = x2 + siti * Math.Cos(f / 180 * Math.PI)
                        r = y2 + siti * Math.Sin(f / 180 * Math.PI)
                        p = x2 + siti * 1.42 * Math.Cos((f + 45) / 180 * Math.PI)
                        s = y2 + siti * 1.42 * Math.Sin((f + 45) / 180 * Math.PI)
                        q = x2 + siti * Math.Cos(h / 180 * Math.PI)
                        t = y2 + siti * Math.Sin(h / 180 * Math.PI)
                        g4.DrawLine(pen2b, o, r, p, s)
                        g4.DrawLine(pen2b, q, t, p, s)
                    Else
                        m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                        n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                        g4.DrawString(j & "°", fnt1, Brushes.Black, m - j.Length / 2 * 15, n - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g4.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            Case 5 To 7
                                g4.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                                g4.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                        End Select
                    End If
                Case 4
                    j = st
                    m = x2 + hiti * Math.Cos((f + h) / 2 / 180 * Math.PI)
                    n = y2 + hiti * Math.Sin((f + h) / 2 / 180 * Math.PI)
                    ' No degree sign is appended in mode 4, so the caller's st must carry any unit
                    ' it needs.
                    g4.DrawString(j, fntc, Brushes.Black, m - j.Length / 2 * 15 - 10, n)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g4.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                        Case 5 To 7
                            g4.DrawArc(k, x2 - siti, y2 - siti, siti * 2, siti * 2, f, i)
                            g4.DrawArc(l, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, f, i)
                    End Select
            End Select
        End If
        ' c(3) keeps its sign: it is positive when the second ray lies clockwise of the first on
        ' screen, after the adjustment.
        c(1) = d
        c(2) = e
        c(3) = e - d
        c(4) = Math.Round(Math.Abs(e - d))
        Return c
    End Function

    ''' <summary>
    ''' Returns the point dd pixels beyond (x2,y2) on the line from (x1,y1) through (x2,y2), so the
    ''' segment continues past its second end. Slots 1 and 2 hold x and y, and slot 0 is unused.
    ''' </summary>
    Public Function Entyou(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, dd As Integer) As Integer()
        Dim c(2) As Integer
        Dim d, e As Integer
        ' f is the direction from the second point back to the first, in degrees.
        Dim f As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ' cos(180 - f) = -cos f and sin(180 - f) = sin f, so subtracting them moves opposite to f,
        ' away from (x1,y1). Example: (0,0) to (10,0) with dd = 5 gives f = 180 and the result
        ' (15,0). A negative dd moves back toward the first point, and if both points coincide, f
        ' is 0 and the result is (x2 - dd, y2).
        d = x2 + dd * Math.Cos((180 - f) / 180 * Math.PI)
        e = y2 - dd * Math.Sin((180 - f) / 180 * Math.PI)
        ' Assigning to the Integer array rounds to whole pixels.
        c(1) = d
        c(2) = e
        Return c
    End Function

End Class
