' Measures the angle at a vertex (x2, y2) between the rays to (x1, y1) and (x3, y3), and can mark
' it with the rays, an arc, a double arc, a right-angle mark or a text label. Kakudo, GKakudo and
' G4Kakudo run the same steps and differ only in whether they paint on g, pg or g4. Each one
' converts both rays to degrees, folds them so they are at most 180 apart, draws according to ka,
' kei, sen and hyouji, and returns the angles in a Single array starting at index 1. All three
' share the form's pens pen1b to pen4b and fonts fnt1, fntc and fntcc. Entyou returns the point
' reached by extending a segment past its end.
Partial Public Class Form81
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws onto g and returns k(1) and k(2) as the folded ray angles, k(3) as their signed
    ''' difference and k(4) as the rounded size of the angle; k(0) is left at zero. sen picks the
    ''' arc style, siti the arc radius, hyouji the kind of mark, st the caller's label, hiti the
    ''' label's distance from the vertex, ka whether the rays are drawn and kei whether any arc or
    ''' label is drawn.
    ''' </summary>
    Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim k(4) As Single
        Dim r1 As Single '     y軸に対して1辺と、ｘ軸のなす角度

        ' Atan2 gives -180 to 180 degrees. Screen y grows downward, so positive angles turn
        ' clockwise, the same direction Graphics.DrawArc measures its start and sweep in, and
        ' these values can be passed to it unchanged. Example: vertex (100,100) with point
        ' (200,100) gives 0, and with point (100,0) gives -90.
        r1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        Dim r2 As Single '     y軸に対して1辺と、ｘ軸のなす角度

        r2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI

        ' The two rays are drawn before any arc or label, always with pen2b whatever sen is.
        If ka = True Then

            g.DrawLine(pen2b, x2, y2, x1, y1)
            g.DrawLine(pen2b, x2, y2, x3, y3)

        End If

        ' Folds the pair so the later difference never exceeds 180 and the arc spans the inner
        ' angle. Example: r1 = -170 and r2 = 170 differ by 340; r1 is negative, so it becomes 190
        ' and the gap is 20. With r1 = 170 and r2 = -170, r1 becomes -190, again a gap of 20.
        If Math.Abs(r2 - r1) > 180 Then

            ' True exactly when r1 is negative; moving r1 by 360 toward r2 brings it within 180 of
            ' r2.
            If r1 + 360 < 360 Then

                r1 = 360 + r1
            Else

                r1 = -360 + r1

            End If


        End If

        Dim hr As Single
        Dim hr2 As Single
        Dim hr3 As Single

        ' hr is the smaller angle and so the arc's start, hr2 the larger, and hr3 the positive
        ' sweep between them. With r1 = 0 and r2 = -90: hr = -90, hr2 = 0, hr3 = 90, so the arc
        ' runs clockwise from -90 to 0.
        If r1 > r2 Then

            hr2 = r1
            hr = r2
            hr3 = r1 - r2
        Else

            hr2 = r2
            hr = r1
            hr3 = r2 - r1


        End If


        Dim st2 As String


        ' Both pens default to pen1b, so a sen outside 1 to 7 leaves them there; ppen2 only
        ' matters for the double arcs of sen 5 to 7.
        Dim ppen1 As Pen = pen1b
        Dim ppen2 As Pen = pen1b


        ' When kei is False nothing after the rays is drawn, but the angles are still computed and
        ' returned below.
        If kei = True Then


            ' sen 1 to 4 choose one pen for a single arc; 5 to 7 choose an inner and an outer pen
            ' for a double arc.
            Select Case sen

                Case 1

                    ppen1 = pen1b

                Case 2

                    ppen1 = pen2b

                Case 3

                    ppen1 = pen3b

                Case 4

                    ppen1 = pen4b

                Case 5

                    ppen1 = pen1b
                    ppen2 = pen1b

                Case 6

                    ppen1 = pen2b
                    ppen2 = pen2b

                Case 7

                    ppen1 = pen1b
                    ppen2 = pen3b

            End Select

            ' st2 starts as the caller's text; hyouji 1 replaces it with the measured value, and
            ' hyouji 2 draws it as given.
            st2 = st

            ' hyouji below 0 draws nothing, 0 only the arc, 1 the measured degrees, 2 and 4 the
            ' caller's text in fntcc or fntc, and 3 the caller's text with a degree sign; values
            ' above 4 match no case and draw nothing.
            Select Case hyouji
                Case Is < 0
                    'なにもかかない
                Case 0

                    ' sen 0, or a sen above 7, draws no arc.
                    Select Case sen
                        Case 0

                        Case 1 To 4

                            ' A bounding square of side 2·siti centred on the vertex gives a
                            ' circular arc of radius siti, starting at hr and sweeping hr3
                            ' degrees.
                            g.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                        Case 5 To 7

                            g.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                            ' The outer arc uses a square 3 pixels larger on each side, so its
                            ' radius is siti + 3 and it stays concentric with the inner one.
                            g.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)
                    End Select

                Case 1

                    ' The label is the measured size rounded by Math.Round's default to-even rule,
                    ' so 89.5 and 90.5 both become 90.
                    st2 = Math.Round(Math.Abs(r2 - r1)).ToString()

                    ' A right angle is shown as a square corner instead of a number and arc; the
                    ' test is on the rounded text, so any angle that rounds to 90 gets the mark.
                    If st2 = "90" Then

                        Dim xx1 As Integer
                        Dim yy1 As Integer
                        Dim xx2 As Integer
                        Dim yy2 As Integer
                        Dim xx3 As Integer
                        Dim yy3 As Integer
                        ' The mark's ends lie at radius siti on each ray and its corner at
                        ' 1.42·siti along hr + 45. With hr = -90, siti = 20 and vertex (100,100),
                        ' the ends are (100,80) and (120,100) and the corner lands at (120,80).
                        ' Assigning the Double results to Integer rounds them.
                        xx1 = x2 + siti * Math.Cos((hr) / 180 * Math.PI)
                        yy1 = y2 + siti * Math.Sin((hr) / 180 * Math.PI)
                        xx2 = x2 + siti * 1.42 * Math.Cos((hr + 45) / 180 * Math.PI)
                        yy2 = y2 + siti * 1.42 * Math.Sin((hr + 45) / 180 * Math.PI)
                        xx3 = x2 + siti * Math.Cos((hr2) / 180 * Math.PI)
                        yy3 = y2 + siti * Math.Sin((hr2) / 180 * Math.PI)
                        ' These two short lines join each end to the corner; they always use
                        ' pen2b, and no arc follows in this branch.
                        g.DrawLine(pen2b, xx1, yy1, xx2, yy2)
                        g.DrawLine(pen2b, xx3, yy3, xx2, yy2)

                    Else

                        Dim xx As Integer
                        Dim yy As Integer

                        ' The label sits hiti pixels from the vertex along the bisector (hr +
                        ' hr2)/2, which after the fold points into the angle.
                        xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                        yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                        ' Shifting left by half the text length times 15 roughly centres the text
                        ' on that point, and it is lifted 15 pixels; for "45" the shift is 15
                        ' pixels. The degree sign is not counted in the length.
                        g.DrawString(st2 & "°", fnt1, Brushes.Black, CSng(xx - st2.Length / 2 * 15), yy - 15)


                        ' The arc is drawn after the text, so where they overlap it lies on top.
                        Select Case sen
                            Case 0

                            Case 1 To 4

                                g.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                            Case 5 To 7

                                g.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                                g.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)
                        End Select
                    End If


                ' The caller's text is drawn unchanged, with no degree sign and no right-angle
                ' check, in fntcc, shifted 5 more pixels left and 20 pixels up.
                Case 2

                    Dim xx As Integer
                    Dim yy As Integer

                    xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                    yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                    g.DrawString(st2, fntcc, Brushes.Black, CSng(xx - st2.Length / 2 * 15 - 5), yy - 20)

                    Select Case sen
                        Case 0

                        Case 1 To 4

                            g.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                        Case 5 To 7

                            g.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                            g.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)
                    End Select


                ' Same as hyouji 1 except that the text is the caller's st, so the right-angle
                ' mark depends on st being exactly "90", not on the measured angle.
                Case 3

                    st2 = st

                    If st2 = "90" Then

                        Dim xx1 As Integer
                        Dim yy1 As Integer
                        Dim xx2 As Integer
                        Dim yy2 As Integer
                        Dim xx3 As Integer
                        Dim yy3 As Integer
                        xx1 = x2 + siti * Math.Cos((hr) / 180 * Math.PI)
                        yy1 = y2 + siti * Math.Sin((hr) / 180 * Math.PI)
                        xx2 = x2 + siti * 1.42 * Math.Cos((hr + 45) / 180 * Math.PI)
                        yy2 = y2 + siti * 1.42 * Math.Sin((hr + 45) / 180 * Math.PI)
                        xx3 = x2 + siti * Math.Cos((hr2) / 180 * Math.PI)
                        yy3 = y2 + siti * Math.Sin((hr2) / 180 * Math.PI)
                        g.DrawLine(pen2b, xx1, yy1, xx2, yy2)
                        g.DrawLine(pen2b, xx3, yy3, xx2, yy2)

                    Else


                        Dim xx As Integer
                        Dim yy As Integer
                        xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                        yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                        g.DrawString(st2 & "°", fnt1, Brushes.Black, CSng(xx - st2.Length / 2 * 15), yy - 15)

                        Select Case sen
                            Case 0

                            Case 1 To 4

                                g.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                            Case 5 To 7

                                g.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                                g.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)
                        End Select
                    End If


                ' The caller's text in fntc, shifted 10 more pixels left and not raised, so its
                ' top edge sits at the bisector point and the text hangs below it.
                Case 4

                    st2 = st
                    Dim xx As Integer
                    Dim yy As Integer
                    xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                    yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                    g.DrawString(st2, fntc, Brushes.Black, CSng(xx - st2.Length / 2 * 15 - 10), yy)

                    Select Case sen
                        Case 0

                        Case 1 To 4

                            g.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                        Case 5 To 7

                            g.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                            g.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)
                    End Select
            End Select

        End If
        k(1) = r1 '   k(1)に1つ目の角度を格納　k(4)に角度を解答に代入できるかたちに格納
        k(2) = r2
        ' k(3) keeps its sign, so it shows whether r2 lies clockwise from r1; k(4) is its rounded
        ' size, within 0 to 180 after the fold. k(1) is r1 after the fold and may lie outside -180
        ' to 180, such as 190.
        k(3) = r2 - r1
        k(4) = Math.Round(Math.Abs(r2 - r1))

        Return k
    End Function

    ''' <summary>
    ''' Takes the same inputs and gives the same drawing and return values as Kakudo, but every
    ''' line, arc and label goes to pg instead of g; the three angle functions must be changed
    ''' together to stay matching.
    ''' </summary>
    Function GKakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim k(4) As Single
        Dim r1 As Single '     y軸に対して1辺と、ｘ軸のなす角度

        ' Degrees in screen orientation, as in Kakudo; k(1) and k(2) below come from these values.
        r1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        Dim r2 As Single '     y軸に対して1辺と、ｘ軸のなす角度

        r2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI

        If ka = True Then

            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If

        ' Fold to the inner angle: a negative r1 gains 360 and any other loses 360, leaving at
        ' most 180 between the rays.
        If Math.Abs(r2 - r1) > 180 Then

            If r1 + 360 < 360 Then

                r1 = 360 + r1
            Else

                r1 = -360 + r1

            End If
        End If

        Dim hr As Single
        Dim hr2 As Single
        Dim hr3 As Single

        ' The smaller angle starts the arc and the gap is the sweep; equal angles give a zero
        ' sweep.
        If r1 > r2 Then

            hr2 = r1
            hr = r2
            hr3 = r1 - r2
        Else

            hr2 = r2
            hr = r1
            hr3 = r2 - r1
        End If

        Dim st2 As String

        Dim ppen1 As Pen = pen1b
        Dim ppen2 As Pen = pen1b

        ' Without kei, only the optional rays reach pg.
        If kei = True Then

            Select Case sen

                Case 1

                    ppen1 = pen1b

                Case 2

                    ppen1 = pen2b

                Case 3

                    ppen1 = pen3b

                Case 4

                    ppen1 = pen4b

                Case 5

                    ppen1 = pen1b
                    ppen2 = pen1b

                Case 6

                    ppen1 = pen2b
                    ppen2 = pen2b

                Case 7

                    ppen1 = pen1b
                    ppen2 = pen3b

            End Select

            st2 = st

            ' Same hyouji modes as Kakudo: below 0 nothing, 0 the arc, 1 the measured degrees, 2
            ' to 4 the caller's text.
            Select Case hyouji
                Case Is < 0
                    'なにもかかない
                Case 0

                    Select Case sen
                        Case 0

                        Case 1 To 4

                            pg.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                        Case 5 To 7

                            pg.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                            pg.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)

                    End Select

                Case 1

                    ' Rounds to even on a .5 tie before the "90" test.
                    st2 = Math.Round(Math.Abs(r2 - r1)).ToString()

                    If st2 = "90" Then

                        Dim xx1 As Integer
                        Dim yy1 As Integer
                        Dim xx2 As Integer
                        Dim yy2 As Integer
                        Dim xx3 As Integer
                        Dim yy3 As Integer
                        xx1 = x2 + siti * Math.Cos((hr) / 180 * Math.PI)
                        yy1 = y2 + siti * Math.Sin((hr) / 180 * Math.PI)
                        xx2 = x2 + siti * 1.42 * Math.Cos((hr + 45) / 180 * Math.PI)
                        yy2 = y2 + siti * 1.42 * Math.Sin((hr + 45) / 180 * Math.PI)
                        xx3 = x2 + siti * Math.Cos((hr2) / 180 * Math.PI)
                        yy3 = y2 + siti * Math.Sin((hr2) / 180 * Math.PI)
                        pg.DrawLine(pen2b, xx1, yy1, xx2, yy2)
                        pg.DrawLine(pen2b, xx3, yy3, xx2, yy2)

                    Else

                        Dim xx As Integer
                        Dim yy As Integer
                        ' The label point is hiti pixels along the bisector of the two folded
                        ' angles.
                        xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                        yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                        pg.DrawString(st2 & "°", fnt1, Brushes.Black, CSng(xx - st2.Length / 2 * 15), yy - 15)


                        Select Case sen
                            Case 0

                            Case 1 To 4

                                pg.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                            Case 5 To 7

                                pg.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                                pg.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)

                        End Select

                    End If


                Case 2

                    Dim xx As Integer
                    Dim yy As Integer
                    xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                    yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                    pg.DrawString(st2, fntcc, Brushes.Black, CSng(xx - st2.Length / 2 * 15 - 5), yy - 20)

                    Select Case sen
                        Case 0

                        Case 1 To 4

                            pg.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                        Case 5 To 7

                            pg.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                            pg.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)

                    End Select

                Case 3

                    st2 = st

                    ' Here the right-angle mark follows st, not the measured value.
                    If st2 = "90" Then

                        Dim xx1 As Integer
                        Dim yy1 As Integer
                        Dim xx2 As Integer
                        Dim yy2 As Integer
                        Dim xx3 As Integer
                        Dim yy3 As Integer
                        xx1 = x2 + siti * Math.Cos((hr) / 180 * Math.PI)
                        yy1 = y2 + siti * Math.Sin((hr) / 180 * Math.PI)
                        xx2 = x2 + siti * 1.42 * Math.Cos((hr + 45) / 180 * Math.PI)
                        yy2 = y2 + siti * 1.42 * Math.Sin((hr + 45) / 180 * Math.PI)
                        xx3 = x2 + siti * Math.Cos((hr2) / 180 * Math.PI)
                        yy3 = y2 + siti * Math.Sin((hr2) / 180 * Math.PI)
                        pg.DrawLine(pen2b, xx1, yy1, xx2, yy2)
                        pg.DrawLine(pen2b, xx3, yy3, xx2, yy2)

                    Else

                        Dim xx As Integer
                        Dim yy As Integer
                        xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                        yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                        pg.DrawString(st2 & "°", fnt1, Brushes.Black, CSng(xx - st2.Length / 2 * 15), yy - 15)

                        Select Case sen
                            Case 0

                            Case 1 To 4

                                pg.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                            Case 5 To 7

                                pg.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                                pg.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)

                        End Select

                    End If


                Case 4

                    st2 = st

                    Dim xx As Integer
                    Dim yy As Integer
                    ' The top of the text is at the bisector point, with 10 extra pixels to the
                    ' left.
                    xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                    yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                    pg.DrawString(st2, fntc, Brushes.Black, CSng(xx - st2.Length / 2 * 15 - 10), yy)

                    Select Case sen
                        Case 0

                        Case 1 To 4

                            pg.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                        Case 5 To 7

                            pg.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                            pg.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)

                    End Select

            End Select

        End If
        k(1) = r1 '   k(1)に1つ目の角度を格納　k(4)に角度を解答に代入できるかたちに格納
        k(2) = r2
        ' Signed difference after the fold; k(4) is its rounded size.
        k(3) = r2 - r1
        k(4) = Math.Round(Math.Abs(r2 - r1))

        Return k
    End Function

    ''' <summary>
    ''' The same computation again, painting on g4; for the same inputs its results match Kakudo's
    ''' and GKakudo's.
    ''' </summary>
    Function G4Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim k(4) As Single
        Dim r1 As Single '     y軸に対して1辺と、ｘ軸のなす角度

        ' With vertex (0,0) and point (0,50), y pointing down, this gives 90, a ray pointing down
        ' the screen.
        r1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        Dim r2 As Single '     y軸に対して1辺と、ｘ軸のなす角度

        r2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI

        If ka = True Then

            g4.DrawLine(pen2b, x2, y2, x1, y1)
            g4.DrawLine(pen2b, x2, y2, x3, y3)

        End If

        ' Fold example: r1 = 150 and r2 = -120 differ by 270; r1 is not negative, so it becomes
        ' -210 and the gap is 90.
        If Math.Abs(r2 - r1) > 180 Then

            If r1 + 360 < 360 Then

                r1 = 360 + r1
            Else

                r1 = -360 + r1

            End If


        End If

        Dim hr As Single
        Dim hr2 As Single
        Dim hr3 As Single

        ' hr is the start and hr3 the clockwise sweep, from 0 to 180 after the fold.
        If r1 > r2 Then

            hr2 = r1
            hr = r2
            hr3 = r1 - r2
        Else

            hr2 = r2
            hr = r1
            hr3 = r2 - r1

        End If


        Dim st2 As String

        Dim ppen1 As Pen = pen1b
        Dim ppen2 As Pen = pen1b


        ' Pens, arcs and labels are used only when kei is True.
        If kei = True Then

            Select Case sen

                Case 1

                    ppen1 = pen1b

                Case 2

                    ppen1 = pen2b

                Case 3

                    ppen1 = pen3b

                Case 4

                    ppen1 = pen4b

                Case 5

                    ppen1 = pen1b
                    ppen2 = pen1b

                Case 6

                    ppen1 = pen2b
                    ppen2 = pen2b

                Case 7

                    ppen1 = pen1b
                    ppen2 = pen3b

            End Select

            st2 = st

            ' With sen 0, the labels below are drawn without any arc.
            Select Case hyouji
                Case Is < 0
                    'なにもかかない
                Case 0

                    Select Case sen
                        Case 0

                        Case 1 To 4

                            g4.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                        Case 5 To 7

                            g4.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                            g4.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)
                    End Select

                Case 1

                    ' The measured angle as text; a value rounded to a whole number prints without
                    ' decimals, e.g. "45".
                    st2 = Math.Round(Math.Abs(r2 - r1)).ToString()

                    If st2 = "90" Then

                        Dim xx1 As Integer
                        Dim yy1 As Integer
                        Dim xx2 As Integer
                        Dim yy2 As Integer
                        Dim xx3 As Integer
                        Dim yy3 As Integer
                        xx1 = x2 + siti * Math.Cos((hr) / 180 * Math.PI)
                        yy1 = y2 + siti * Math.Sin((hr) / 180 * Math.PI)
                        xx2 = x2 + siti * 1.42 * Math.Cos((hr + 45) / 180 * Math.PI)
                        yy2 = y2 + siti * 1.42 * Math.Sin((hr + 45) / 180 * Math.PI)
                        xx3 = x2 + siti * Math.Cos((hr2) / 180 * Math.PI)
                        yy3 = y2 + siti * Math.Sin((hr2) / 180 * Math.PI)
                        g4.DrawLine(pen2b, xx1, yy1, xx2, yy2)
                        g4.DrawLine(pen2b, xx3, yy3, xx2, yy2)

                    Else

                        Dim xx As Integer
                        Dim yy As Integer

                        ' Same bisector placement as in Kakudo.
                        xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                        yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                        g4.DrawString(st2 & "°", fnt1, Brushes.Black, CSng(xx - st2.Length / 2 * 15), yy - 15)


                        Select Case sen
                            Case 0

                            Case 1 To 4

                                g4.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                            Case 5 To 7

                                g4.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                                g4.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)
                        End Select
                    End If


                Case 2

                    Dim xx As Integer
                    Dim yy As Integer

                    ' hyouji 2 uses fntcc, with 5 more pixels to the left and 20 up.
                    xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                    yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                    g4.DrawString(st2, fntcc, Brushes.Black, CSng(xx - st2.Length / 2 * 15 - 5), yy - 20)

                    Select Case sen
                        Case 0

                        Case 1 To 4

                            g4.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                        Case 5 To 7

                            g4.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                            g4.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)
                    End Select


                Case 3

                    st2 = st

                    ' st decides the mark; with st equal to "90", no arc or text is drawn.
                    If st2 = "90" Then

                        Dim xx1 As Integer
                        Dim yy1 As Integer
                        Dim xx2 As Integer
                        Dim yy2 As Integer
                        Dim xx3 As Integer
                        Dim yy3 As Integer
                        xx1 = x2 + siti * Math.Cos((hr) / 180 * Math.PI)
                        yy1 = y2 + siti * Math.Sin((hr) / 180 * Math.PI)
                        xx2 = x2 + siti * 1.42 * Math.Cos((hr + 45) / 180 * Math.PI)
                        yy2 = y2 + siti * 1.42 * Math.Sin((hr + 45) / 180 * Math.PI)
                        xx3 = x2 + siti * Math.Cos((hr2) / 180 * Math.PI)
                        yy3 = y2 + siti * Math.Sin((hr2) / 180 * Math.PI)
                        g4.DrawLine(pen2b, xx1, yy1, xx2, yy2)
                        g4.DrawLine(pen2b, xx3, yy3, xx2, yy2)

                    Else


                        Dim xx As Integer
                        Dim yy As Integer
                        xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                        yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                        g4.DrawString(st2 & "°", fnt1, Brushes.Black, CSng(xx - st2.Length / 2 * 15), yy - 15)

                        Select Case sen
                            Case 0

                            Case 1 To 4

                                g4.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                            Case 5 To 7

                                g4.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                                g4.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)
                        End Select
                    End If


                Case 4

                    st2 = st
                    Dim xx As Integer
                    Dim yy As Integer
                    ' Same bisector point; the text hangs below it.
                    xx = x2 + hiti * Math.Cos((hr + hr2) / 2.0 / 180 * Math.PI)
                    yy = y2 + hiti * Math.Sin((hr + hr2) / 2.0 / 180 * Math.PI)
                    g4.DrawString(st2, fntc, Brushes.Black, CSng(xx - st2.Length / 2 * 15 - 10), yy)

                    Select Case sen
                        Case 0

                        Case 1 To 4

                            g4.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)

                        Case 5 To 7

                            g4.DrawArc(ppen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hr, hr3)
                            g4.DrawArc(ppen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hr, hr3)
                    End Select
            End Select

        End If
        k(1) = r1 '   k(1)に1つ目の角度を格納　k(4)に角度を解答に代入できるかたちに格納
        k(2) = r2
        ' Negative when r2 lies counter-clockwise from r1 on screen.
        k(3) = r2 - r1
        k(4) = Math.Round(Math.Abs(r2 - r1))

        Return k
    End Function

    ''' <summary>
    ''' Returns in k(1) and k(2) the point dd pixels past (x2, y2) on the line from (x1, y1) through
    ''' (x2, y2); k(0) stays 0. A negative dd steps back toward (x1, y1) instead.
    ''' </summary>
    Function Entyou(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, dd As Integer) As Integer()

        Dim k(2) As Integer
        Dim k1 As Integer
        Dim k2 As Integer
        Dim rr As Single
        ' Direction from the end point back toward the start, in degrees.
        rr = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ' cos(180 - rr) is -cos(rr) and sin(180 - rr) is sin(rr), so both coordinates step away
        ' from (x1, y1). Example: (0,0) to (100,0) gives rr = 180 and, with dd = 30, the point
        ' (130, 0).
        k1 = x2 + dd * Math.Cos((180 - rr) / 180 * Math.PI)
        k2 = y2 - dd * Math.Sin((180 - rr) / 180 * Math.PI)

        ' The Integer assignments above round the Double coordinates to the nearest whole pixel.
        k(1) = k1
        k(2) = k2
        Return k
    End Function


End Class
