' Measures the angle at a vertex between two rays, draws angle markings for it, and extends a
' segment past its end point. Kakudo, GKakudo and G4Kakudo run the same arithmetic and differ only
' in the surface they draw on (g, pg or g4). Each converts both rays to degrees with Atan2 and may
' draw the rays. It then shifts one angle so the marked sweep never exceeds 180 degrees, draws an
' arc, a square right-angle mark or a text label as chosen by sen and hyouji, and returns the
' angles in slots 1 to 4 of a five-slot Single array. The surfaces, pens pen1b to pen4b and fonts
' fnt1, fntc and fntcc are form fields that must be ready before these are called, while Entyou
' only does arithmetic and draws nothing.
Partial Public Class Form71
    Inherits Form

    ''' <summary>
    ''' The vertex is (x2,y2), and the rays run to (x1,y1) and (x3,y3); siti is the arc radius and
    ''' hiti the distance of a label from the vertex along the bisector. ka draws the rays and kei
    ''' allows arcs and labels, so with both False only the numbers are returned. sen picks the arc
    ''' style: 0 gives no arc, 1 to 4 a single arc and 5 to 7 a double arc. hyouji picks the label:
    ''' below 0 nothing, 0 the arc only, 1 the measured value, 2 and 4 the text st, and 3 st as
    ''' degrees.
    ''' </summary>
    Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer,
                  sen As Integer, siti As Integer, hyouji As Integer, st As String,
                   hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim kaku As Single, kakuKei As Single, kakuka As Single
        Dim r2 As Integer, s2 As Integer, kakus As Single, kakuHaba As Single
        Dim kai As Single()
        ' ReDim kai(4) gives indices 0 to 4; slot 0 is never written, so callers read slots 1 to
        ' 4.
        ReDim kai(4)

        ' Atan2 yields -180 to 180 degrees. Screen y grows downward, so angles grow clockwise,
        ' which is the direction DrawArc sweeps; that lets these values go straight into DrawArc.
        ' A ray point that coincides with the vertex gives Atan2(0,0) = 0.
        kaku = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        kakuKei = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        ' The rays always use pen2b, whatever sen selects.
        If ka Then '直線の描画　3.25 +3
            g.DrawLine(pen2b, x2, y2, x1, y1)
            g.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' When the rays straddle the ±180 seam, their raw difference exceeds 180. For example,
        ' rays at 174.3 and -174.3 differ by 348.6, and kaku 174.3 is not negative, so it becomes
        ' -185.7, leaving the small 11.4 degree gap. Only kaku is shifted; kakuKei stays in range.
        If Math.Abs(kakuKei - kaku) > 180 Then
            ' kaku + 360 < 360 holds exactly when kaku is negative. Either shift brings the
            ' difference to at most 180 in size.
            If kaku + 360 < 360 Then
                kaku = 360 + kaku
            Else
                kaku = -360 + kaku
            End If
        End If
        '角度の大きさを取得
        If kaku > kakuKei Then
            ' kakus is the start angle (the smaller one), kakuka the end, and kakuHaba the
            ' positive sweep. With rays at 0 and 90 this gives kakus 0, kakuka 90 and kakuHaba 90.
            kakuka = kaku
            kakus = kakuKei
            kakuHaba = kaku - kakuKei
        Else
            kakuka = kakuKei
            kakus = kaku
            kakuHaba = kakuKei - kaku
        End If

        Dim kaku2Str As String
        ' Both pens default to pen1b. A sen outside 1 to 7 keeps those defaults, but the later
        ' Select on sen then draws no arc at all.
        Dim pens As Pen = pen1b
        Dim pens1 As Pen = pen1b
        ' When kei is False, every arc and label is skipped and only the returned values remain.
        If kei Then
            ' For 5 to 7, pens draws the inner arc and pens1 the outer. 5 uses pen1b for both, 6
            ' uses pen2b for both, and 7 pairs pen1b inside with pen3b outside.
            Select Case sen
                Case 1
                    pens = pen1b
                Case 2
                    pens = pen2b
                Case 3
                    pens = pen3b
                Case 4
                    pens = pen4b
                Case 5
                    pens = pen1b
                    pens1 = pen1b
                Case 6
                    pens = pen2b
                    pens1 = pen2b
                Case 7
                    pens = pen1b
                    pens1 = pen3b
            End Select
            '角度の表示
            kaku2Str = st '登録した表記
            '表示する
            Select Case hyouji
                ' A negative hyouji leaves only the rays drawn by ka.
                Case Is < 0
                Case 0
                    Select Case sen
                        Case Is = 0
                        Case 1 To 4
                            ' The bounding square has side 2*siti and is centred on the vertex, so
                            ' the arc has radius siti, starts at kakus and sweeps kakuHaba
                            ' clockwise.
                            g.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                        Case 5 To 7
                            g.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            ' The box grows 3 px on every side, so the second arc is concentric
                            ' with radius siti + 3.
                            g.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6,
                                      kakus, kakuHaba)
                    End Select
                Case 1
                    '自動
                    kaku2Str = Math.Round(Math.Abs(kakuKei - kaku)).ToString
                    ' The value is compared as text. A result of exactly "90" replaces the arc and
                    ' label with a square corner mark.
                    If kaku2Str = "90" Then
                        '2つの角の頂点を結ぶ
                        Dim hen1x As Integer = x2 + siti * Math.Cos(kakus / 180 * Math.PI)
                        Dim hen1y As Integer = y2 + siti * Math.Sin(kakus / 180 * Math.PI)
                        Dim hen2x As Integer = x2 + siti * 1.42 * Math.Cos((kakus + 45) / 180 * Math.PI)
                        Dim hen2y As Integer = y2 + siti * 1.42 * Math.Sin((kakus + 45) / 180 * Math.PI)
                        Dim hen3x As Integer = x2 + siti * Math.Cos(kakuka / 180 * Math.PI)
                        Dim hen3y As Integer = y2 + siti * Math.Sin(kakuka / 180 * Math.PI)
                        g.DrawLine(pen2b, hen1x, hen1y, hen2x, hen2y)
                        g.DrawLine(pen2b, hen3x, hen3y, hen2x, hen2y)
                    Else
                        ' The label anchor lies on the bisector. With kakus 0, kakuka 60 and hiti
                        ' 40, the bisector is 30 degrees, r2 is x2 + 34.6, rounded to 35, and s2
                        ' is y2 + 20.
                        r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                        s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                        ' The text is moved left by half its length times 15 px so it sits roughly
                        ' centred, and lifted 15 px. For example, "60" moves 15 px left.
                        g.DrawString(kaku2Str & "°", fnt1,
                                Brushes.Black, r2 - kaku2Str.Length / 2 * 15, s2 - 15)
                        Select Case sen '点線等の引き出し
                            Case Is = 0
                            Case 1 To 4
                                g.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            Case 5 To 7
                                g.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                                g.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                          siti * 2 + 6, kakus, kakuHaba)
                        End Select
                    End If

                ' Mode 2 writes st as it is, with no degree sign, in fntcc, moved a further 5 px
                ' left and 20 px up. It has no right-angle special case.
                Case 2
                    '中央にアルファベット
                    r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                    s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                    g.DrawString(kaku2Str, fntcc,
                                    Brushes.Black, r2 - kaku2Str.Length / 2 * 15 - 5, s2 - 20)
                    Select Case sen '点線等の引き出し
                        Case Is = 0
                        Case 1 To 4
                            g.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                        Case 5 To 7
                            g.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            g.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                      siti * 2 + 6, kakus, kakuHaba)
                    End Select
                Case 3
                    '表示する　経数
                    kaku2Str = st
                    If kaku2Str = "90" Then
                        '2つの角の頂点を結ぶ
                        Dim hen1x As Integer = x2 + siti * Math.Cos(kakus / 180 * Math.PI)
                        Dim hen1y As Integer = y2 + siti * Math.Sin(kakus / 180 * Math.PI)
                        Dim hen2x As Integer = x2 + siti * 1.42 * Math.Cos((kakus + 45) / 180 * Math.PI)
                        Dim hen2y As Integer = y2 + siti * 1.42 * Math.Sin((kakus + 45) / 180 * Math.PI)
                        Dim hen3x As Integer = x2 + siti * Math.Cos(kakuka / 180 * Math.PI)
                        Dim hen3y As Integer = y2 + siti * Math.Sin(kakuka / 180 * Math.PI)
                        g.DrawLine(pen2b, hen1x, hen1y, hen2x, hen2y)
                        g.DrawLine(pen2b, hen3x, hen3y, hen2x, hen2y)
                    Else
                        r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                        s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                        g.DrawString(kaku2Str & "°", fnt1,
                                        Brushes.Black, r2 - kaku2Str.Length / 2 * 15, s2 - 15)
                        Select Case sen '点線等の引き出し
                            Case Is = 0
                            Case 1 To 4
                                g.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            Case 5 To 7
                                g.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                                g.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                          siti * 2 + 6, kakus, kakuHaba)
                        End Select
                    End If
                ' Mode 4 writes st in fntc, 10 px further left than the centring offset and with
                ' no upward lift.
                Case 4
                    kaku2Str = st
                    '中央にアルファベット
                    r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                    s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                    g.DrawString(kaku2Str, fntc,
                                Brushes.Black, r2 - kaku2Str.Length / 2 * 15 - 10, s2)
                    Select Case sen '点線等の引き出し
                        Case Is = 0
                        Case 1 To 4
                            g.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                        Case 5 To 7
                            g.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            g.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                      siti * 2 + 6, kakus, kakuHaba)
                    End Select
            End Select

        End If
        ' kai(1) is the shifted first angle and can lie outside -180 to 180, for example -185.7.
        ' kai(3) is the signed difference kakuKei - kaku, at most 180 in size, and kai(4) is its
        ' rounded magnitude. Rays at 0 and 90 give slots 1 to 4 of 0, 90, 90 and 90.
        kai(1) = kaku
        kai(2) = kakuKei
        kai(3) = kakuKei - kaku
        kai(4) = Math.Round(Math.Abs(kakuKei - kaku))
        Kakudo = kai
    End Function
    ''' <summary>
    ''' Takes the same parameters and returns the same slots as Kakudo, but every ray, arc, mark and
    ''' label goes to pg. Any change to the arithmetic here has to be made in all three angle
    ''' functions to keep their results equal.
    ''' </summary>
    Function GKakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer,
                  sen As Integer, siti As Integer, hyouji As Integer, st As String,
                   hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim kaku As Single, kakuKei As Single, kakuka As Single
        Dim r2 As Integer, s2 As Integer, kakus As Single, kakuHaba As Single
        Dim kai As Single()
        ReDim kai(4)

        ' Degrees run clockwise from +x in screen coordinates, matching the angle convention
        ' pg.DrawArc expects.
        kaku = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        kakuKei = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka Then '直線の描画　3.25 +3
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' This applies the same seam shift: a negative kaku gains 360 and any other loses 360, so
        ' the sweep from kakus never exceeds 180.
        If Math.Abs(kakuKei - kaku) > 180 Then
            If kaku + 360 < 360 Then
                kaku = 360 + kaku
            Else
                kaku = -360 + kaku
            End If
        End If
        '角度の大きさを取得
        If kaku > kakuKei Then
            ' This ordering makes kakuHaba positive, which keeps DrawArc sweeping clockwise from
            ' the smaller angle.
            kakuka = kaku
            kakus = kakuKei
            kakuHaba = kaku - kakuKei
        Else
            kakuka = kakuKei
            kakus = kaku
            kakuHaba = kakuKei - kaku
        End If

        Dim kaku2Str As String
        Dim pens As Pen = pen1b
        Dim pens1 As Pen = pen1b
        ' With kei False, GKakudo touches pg only for the optional rays.
        If kei Then
            Select Case sen
                Case 1
                    pens = pen1b
                Case 2
                    pens = pen2b
                Case 3
                    pens = pen3b
                Case 4
                    pens = pen4b
                Case 5
                    pens = pen1b
                    pens1 = pen1b
                Case 6
                    pens = pen2b
                    pens1 = pen2b
                Case 7
                    pens = pen1b
                    pens1 = pen3b
            End Select
            '角度の表示
            kaku2Str = st '登録した表記
            '表示する
            Select Case hyouji
                Case Is < 0
                Case 0
                    Select Case sen
                        Case Is = 0
                        Case 1 To 4
                            ' Single arc of radius siti about the vertex.
                            pg.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                        Case 5 To 7
                            pg.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            ' The outer arc of radius siti + 3 doubles the mark for sen 5 to 7.
                            pg.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6,
                                      kakus, kakuHaba)
                    End Select
                Case 1
                    '自動
                    kaku2Str = Math.Round(Math.Abs(kakuKei - kaku)).ToString
                    If kaku2Str = "90" Then
                        '2つの角の頂点を結ぶ
                        Dim hen1x As Integer = x2 + siti * Math.Cos(kakus / 180 * Math.PI)
                        Dim hen1y As Integer = y2 + siti * Math.Sin(kakus / 180 * Math.PI)
                        ' The 1.42 factor puts hen2 at the far corner of a square with side siti,
                        ' so it depends on the sweep being near 90.
                        Dim hen2x As Integer = x2 + siti * 1.42 * Math.Cos((kakus + 45) / 180 * Math.PI)
                        Dim hen2y As Integer = y2 + siti * 1.42 * Math.Sin((kakus + 45) / 180 * Math.PI)
                        Dim hen3x As Integer = x2 + siti * Math.Cos(kakuka / 180 * Math.PI)
                        Dim hen3y As Integer = y2 + siti * Math.Sin(kakuka / 180 * Math.PI)
                        pg.DrawLine(pen2b, hen1x, hen1y, hen2x, hen2y)
                        pg.DrawLine(pen2b, hen3x, hen3y, hen2x, hen2y)
                    Else
                        ' The anchor lies at distance hiti on the bisector of kakus and kakuka,
                        ' and the conversion to Integer rounds it.
                        r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                        s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                        pg.DrawString(kaku2Str & "°", fnt1,
                                Brushes.Black, r2 - kaku2Str.Length / 2 * 15, s2 - 15)
                        Select Case sen '点線等の引き出し
                            Case Is = 0
                            Case 1 To 4
                                pg.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            Case 5 To 7
                                pg.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                                pg.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                          siti * 2 + 6, kakus, kakuHaba)
                        End Select
                    End If

                Case 2
                    '中央にアルファベット
                    r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                    s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                    ' The st text is drawn without a degree sign, raised 20 px.
                    pg.DrawString(kaku2Str, fntcc,
                                    Brushes.Black, r2 - kaku2Str.Length / 2 * 15 - 5, s2 - 20)
                    Select Case sen '点線等の引き出し
                        Case Is = 0
                        Case 1 To 4
                            pg.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                        Case 5 To 7
                            pg.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            pg.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                      siti * 2 + 6, kakus, kakuHaba)
                    End Select
                Case 3
                    '表示する　経数
                    kaku2Str = st
                    ' The square mark follows the text st, not the geometry.
                    If kaku2Str = "90" Then
                        '2つの角の頂点を結ぶ
                        Dim hen1x As Integer = x2 + siti * Math.Cos(kakus / 180 * Math.PI)
                        Dim hen1y As Integer = y2 + siti * Math.Sin(kakus / 180 * Math.PI)
                        Dim hen2x As Integer = x2 + siti * 1.42 * Math.Cos((kakus + 45) / 180 * Math.PI)
                        Dim hen2y As Integer = y2 + siti * 1.42 * Math.Sin((kakus + 45) / 180 * Math.PI)
                        Dim hen3x As Integer = x2 + siti * Math.Cos(kakuka / 180 * Math.PI)
                        Dim hen3y As Integer = y2 + siti * Math.Sin(kakuka / 180 * Math.PI)
                        pg.DrawLine(pen2b, hen1x, hen1y, hen2x, hen2y)
                        pg.DrawLine(pen2b, hen3x, hen3y, hen2x, hen2y)
                    Else
                        r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                        s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                        pg.DrawString(kaku2Str & "°", fnt1,
                                        Brushes.Black, r2 - kaku2Str.Length / 2 * 15, s2 - 15)
                        Select Case sen '点線等の引き出し
                            Case Is = 0
                            Case 1 To 4
                                pg.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            Case 5 To 7
                                pg.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                                pg.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                          siti * 2 + 6, kakus, kakuHaba)
                        End Select
                    End If
                Case 4
                    kaku2Str = st
                    '中央にアルファベット
                    r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                    s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                    ' Unlike the other labels, this one is not lifted, so it sits at the bisector
                    ' point's height.
                    pg.DrawString(kaku2Str, fntc,
                                    Brushes.Black, r2 - kaku2Str.Length / 2 * 15 - 10, s2)
                    Select Case sen '点線等の引き出し
                        Case Is = 0
                        Case 1 To 4
                            pg.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                        Case 5 To 7
                            pg.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            pg.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                          siti * 2 + 6, kakus, kakuHaba)
                    End Select
            End Select

        End If
        ' The return layout matches Kakudo: slot 0 unused, then the shifted angle, the second
        ' angle, the signed difference and the rounded size.
        kai(1) = kaku
        kai(2) = kakuKei
        kai(3) = kakuKei - kaku
        kai(4) = Math.Round(Math.Abs(kakuKei - kaku))
        GKakudo = kai
    End Function
    ''' <summary>
    ''' Takes the same parameters and returns the same slots as Kakudo, but draws everything onto
    ''' g4.
    ''' </summary>
    Function G4Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer,
                  sen As Integer, siti As Integer, hyouji As Integer, st As String,
                   hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim kaku As Single, kakuKei As Single, kakuka As Single
        Dim r2 As Integer, s2 As Integer, kakus As Single, kakuHaba As Single
        Dim kai As Single()
        ReDim kai(4)

        ' Both angles are in degrees within -180 to 180 before the seam shift below.
        kaku = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        kakuKei = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka Then '直線の描画　3.25 +3
            g4.DrawLine(pen2b, x2, y2, x1, y1)
            g4.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' After this step, the difference between kaku and kakuKei is at most 180 in size.
        If Math.Abs(kakuKei - kaku) > 180 Then
            If kaku + 360 < 360 Then
                kaku = 360 + kaku
            Else
                kaku = -360 + kaku
            End If
        End If
        '角度の大きさを取得
        If kaku > kakuKei Then
            ' kakus and kakuHaba feed every g4.DrawArc call below, and kakuka gives the end of the
            ' bisector.
            kakuka = kaku
            kakus = kakuKei
            kakuHaba = kaku - kakuKei
        Else
            kakuka = kakuKei
            kakus = kaku
            kakuHaba = kakuKei - kaku
        End If

        Dim kaku2Str As String
        Dim pens As Pen = pen1b
        Dim pens1 As Pen = pen1b
        ' Pen choice and all marks happen only when kei is True.
        If kei Then
            Select Case sen
                Case 1
                    pens = pen1b
                Case 2
                    pens = pen2b
                Case 3
                    pens = pen3b
                Case 4
                    pens = pen4b
                Case 5
                    pens = pen1b
                    pens1 = pen1b
                Case 6
                    pens = pen2b
                    pens1 = pen2b
                Case 7
                    pens = pen1b
                    pens1 = pen3b
            End Select
            '角度の表示
            kaku2Str = st '登録した表記
            '表示する
            Select Case hyouji
                Case Is < 0
                Case 0
                    Select Case sen
                        Case Is = 0
                        Case 1 To 4
                            g4.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                        Case 5 To 7
                            g4.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            g4.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6,
                                      kakus, kakuHaba)
                    End Select
                Case 1
                    '自動
                    kaku2Str = Math.Round(Math.Abs(kakuKei - kaku)).ToString
                    If kaku2Str = "90" Then
                        '2つの角の頂点を結ぶ
                        Dim hen1x As Integer = x2 + siti * Math.Cos(kakus / 180 * Math.PI)
                        Dim hen1y As Integer = y2 + siti * Math.Sin(kakus / 180 * Math.PI)
                        ' The diagonal corner of the right-angle square sits at siti*1.42 along
                        ' kakus + 45.
                        Dim hen2x As Integer = x2 + siti * 1.42 * Math.Cos((kakus + 45) / 180 * Math.PI)
                        Dim hen2y As Integer = y2 + siti * 1.42 * Math.Sin((kakus + 45) / 180 * Math.PI)
                        Dim hen3x As Integer = x2 + siti * Math.Cos(kakuka / 180 * Math.PI)
                        Dim hen3y As Integer = y2 + siti * Math.Sin(kakuka / 180 * Math.PI)
                        g4.DrawLine(pen2b, hen1x, hen1y, hen2x, hen2y)
                        g4.DrawLine(pen2b, hen3x, hen3y, hen2x, hen2y)
                    Else
                        r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                        s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                        ' The numeric label gets a degree sign and uses fnt1, centred about 15 px
                        ' per character.
                        g4.DrawString(kaku2Str & "°", fnt1,
                                Brushes.Black, r2 - kaku2Str.Length / 2 * 15, s2 - 15)
                        Select Case sen '点線等の引き出し
                            Case Is = 0
                            Case 1 To 4
                                g4.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            Case 5 To 7
                                g4.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                                g4.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                          siti * 2 + 6, kakus, kakuHaba)
                        End Select
                    End If

                Case 2
                    '中央にアルファベット
                    r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                    s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                    ' fntcc is used only by mode 2.
                    g4.DrawString(kaku2Str, fntcc,
                                    Brushes.Black, r2 - kaku2Str.Length / 2 * 15 - 5, s2 - 20)
                    Select Case sen '点線等の引き出し
                        Case Is = 0
                        Case 1 To 4
                            g4.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                        Case 5 To 7
                            g4.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            g4.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                      siti * 2 + 6, kakus, kakuHaba)
                    End Select
                Case 3
                    '表示する　経数
                    kaku2Str = st
                    If kaku2Str = "90" Then
                        '2つの角の頂点を結ぶ
                        Dim hen1x As Integer = x2 + siti * Math.Cos(kakus / 180 * Math.PI)
                        Dim hen1y As Integer = y2 + siti * Math.Sin(kakus / 180 * Math.PI)
                        Dim hen2x As Integer = x2 + siti * 1.42 * Math.Cos((kakus + 45) / 180 * Math.PI)
                        Dim hen2y As Integer = y2 + siti * 1.42 * Math.Sin((kakus + 45) / 180 * Math.PI)
                        Dim hen3x As Integer = x2 + siti * Math.Cos(kakuka / 180 * Math.PI)
                        Dim hen3y As Integer = y2 + siti * Math.Sin(kakuka / 180 * Math.PI)
                        g4.DrawLine(pen2b, hen1x, hen1y, hen2x, hen2y)
                        g4.DrawLine(pen2b, hen3x, hen3y, hen2x, hen2y)
                    Else
                        r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                        s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                        ' The caller's text is shown with a degree sign, in the same place as mode
                        ' 1's numeric label.
                        g4.DrawString(kaku2Str & "°", fnt1,
                                        Brushes.Black, r2 - kaku2Str.Length / 2 * 15, s2 - 15)
                        Select Case sen '点線等の引き出し
                            Case Is = 0
                            Case 1 To 4
                                g4.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            Case 5 To 7
                                g4.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                                g4.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                          siti * 2 + 6, kakus, kakuHaba)
                        End Select
                    End If
                Case 4
                    kaku2Str = st
                    '中央にアルファベット
                    r2 = x2 + hiti * Math.Cos((kakus + kakuka) / 2 / 180 * Math.PI)
                    s2 = y2 + hiti * Math.Sin((kakus + kakuka) / 2 / 180 * Math.PI)
                    ' fntc is used only by mode 4.
                    g4.DrawString(kaku2Str, fntc,
                                    Brushes.Black, r2 - kaku2Str.Length / 2 * 15 - 10, s2)
                    Select Case sen '点線等の引き出し
                        Case Is = 0
                        Case 1 To 4
                            g4.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                        Case 5 To 7
                            g4.DrawArc(pens, x2 - siti, y2 - siti, siti * 2, siti * 2, kakus, kakuHaba)
                            g4.DrawArc(pens1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6,
                                          siti * 2 + 6, kakus, kakuHaba)
                    End Select
            End Select

        End If
        ' Slots 1 to 4 are filled even when nothing was drawn.
        kai(1) = kaku
        kai(2) = kakuKei
        kai(3) = kakuKei - kaku
        kai(4) = Math.Round(Math.Abs(kakuKei - kaku))
        G4Kakudo = kai
    End Function
    ''' <summary>
    ''' Returns, in slots 1 and 2, the point lying dd beyond (x2,y2) along the direction from
    ''' (x1,y1) to (x2,y2); slot 0 is unused. A dd of 0 returns (x2,y2) itself, and a negative dd
    ''' points back toward (x1,y1).
    ''' </summary>
    Function Entyou(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, dd As Integer) As Integer()
        Dim kaku As Single
        Dim r2 As Integer, s2 As Integer
        Dim kai As Integer()
        ' kaku, computed next, is the direction from the end point back toward the start, in -180
        ' to 180 screen degrees.
        ReDim kai(2)
        '   始点→終点へ出る直線の座標を得る
        kaku = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        '逆転して計算
        r2 = x2 + dd * Math.Cos((180 - kaku) / 180 * Math.PI)
        ' Since cos(180 - k) is -cos k and sin(180 - k) is sin k, the two lines give x2 - dd*cos k
        ' and y2 - dd*sin k, which continue the line past the end. From (0,0) to (10,0), kaku is
        ' 180 and the result is (10 + dd, 0); from (0,0) to (0,10), kaku is -90 and the result is
        ' (0, 10 + dd).
        s2 = y2 - dd * Math.Sin((180 - kaku) / 180 * Math.PI)
        ' Both coordinates are rounded to Integer on assignment. If the start equals the end, kaku
        ' is 0, so the extension heads toward -x.
        kai(1) = r2
        kai(2) = s2
        '  x2,y2を始まりとした
        Entyou = kai '始まりの座標からddだけ伸びた直線の座標
    End Function
End Class
