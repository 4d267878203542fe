''' <summary>
''' Lays out thirty strings taken from Form11 on an off-screen bitmap, shows the result in
''' PictureBox1, and lets the user print the form or copy the image to the clipboard. On load, each
''' string is laid out by gyou23 on the large img3 canvas, which is then scaled into img for
''' display; gyou and gyou2 draw the same kind of marked-up text into img directly. The layout
''' routines read a string one character at a time from its front. They turn marker characters into
''' exponents, fractions, roots and ± signs, and wrap lines by a half-width unit count. Printing
''' copies the form's on-screen pixels into memoryImage; the PrintPage handler draws that bitmap,
''' and PrintForm disposes it afterwards.
''' </summary>
Public Class Form13
    Private Declare Function BitBlt Lib "gdi32.dll" Alias "BitBlt" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean

    ''' <summary>
    ''' Raster-operation code passed to BitBlt so that the source pixels are copied unchanged onto
    ''' the destination.
    ''' </summary>
    Const SRCCOPY As Integer = 13369376
    Dim memoryImage As Bitmap
    Dim kotacan1 As New Bitmap(600, 600)
    Dim kotacan2 As New Bitmap(600, 600)
    Dim kotacan3 As New Bitmap(600, 600)
    Dim kotacan4 As New Bitmap(600, 600)
    Dim kotacan5 As New Bitmap(600, 600)
    Dim kotacan6 As New Bitmap(600, 600)

    Dim g4can1 As New Bitmap(600, 50)
    Dim g4can2 As New Bitmap(600, 50)
    Dim g4can3 As New Bitmap(600, 50)
    Dim g4can4 As New Bitmap(600, 50)
    Dim g4can5 As New Bitmap(600, 50)
    Dim g4can6 As New Bitmap(600, 50)

    ''' <summary>
    ''' Display canvas: gyou and gyou2 draw into it through g, and Form13_Load scales img3 into it
    ''' before giving it to PictureBox1.
    ''' </summary>
    Dim img As New Bitmap(800, 1600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(100, 100)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Working canvas for gyou23, drawn through g3; it is larger than img and is filled white on
    ''' load.
    ''' </summary>
    Dim img3 As New Bitmap(1000, 1600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' Italic face for every lowercase a to z; those letters are drawn 6 pixels higher than fnt
    ''' text, and 5 more inside fraction parts.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    ''' <summary>
    ''' Small face used for the raised exponent digits drawn for ^ and ~.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    ''' <summary>
    ''' Indices 1 to 30 hold the strings copied from Form11 in Form13_Load; index 0 is never filled.
    ''' </summary>
    Dim monkotas(30) As String

    ''' <summary>
    ''' Counts Shift_JIS bytes, so a single character gives 1 when half-width and 2 when full-width;
    ''' the layout routines compare this with the character count to choose the advance width.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the whole string when iLength exceeds its length; a negative iLength makes Substring
    ''' throw, in sLeft as well.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then Return stTarget
        Return stTarget.Substring(stTarget.Length - iLength)
    End Function

    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then Return stTarget
        Return stTarget.Substring(0, iLength)
    End Function

    ''' <summary>
    ''' The form is captured before the dialog opens because the PrintPage handler draws
    ''' memoryImage. The bitmap is disposed only after Print returns, and it is disposed even when
    ''' the user cancels.
    ''' </summary>
    Sub PrintForm(ByVal frm As Form)
        memoryImage = CaptureControl(frm)

        Dim pd As New Drawing.Printing.PrintDocument
        AddHandler pd.PrintPage, AddressOf PrintDocument1_PrintPage
        Dim dr As DialogResult
        Dim printDialog1 As New PrintDialog()

        printDialog1.Document = pd

        dr = printDialog1.ShowDialog()
        If dr = DialogResult.OK Then
            pd.Print()
        End If
        memoryImage.Dispose()
        printDialog1.Dispose()
        pd.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the control's client area as it currently appears on screen, using BitBlt between the
    ''' window's device context and the bitmap's. Anything covering the control, or not yet
    ''' repainted, therefore ends up in the bitmap. Both HDCs are released before their Graphics
    ''' objects are disposed, and the caller owns the returned bitmap.
    ''' </summary>
    Public Function CaptureControl(ByVal ctrl As Control) As Bitmap
        Dim g1 As Graphics = ctrl.CreateGraphics
        Dim img As New Bitmap(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height, g1)
        Dim g2 As Graphics = Graphics.FromImage(img)
        Dim dc1 As IntPtr = g1.GetHdc()
        Dim dc2 As IntPtr = g2.GetHdc()
        BitBlt(dc2, 0, 0, img.Width, img.Height, dc1, 0, 0, SRCCOPY)
        g1.ReleaseHdc(dc1)
        g2.ReleaseHdc(dc2)
        g2.Dispose()
        g1.Dispose()
        Return img
    End Function

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs)
        ' Draws the captured form 75 units in from the page's top-left corner; HasMorePages is
        ' never set, so the job prints one page.
        e.Graphics.DrawImage(memoryImage, 75, 75)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Hiding the button and calling Refresh before PrintForm matters because CaptureControl
        ' copies screen pixels. Without the repaint, the capture could still show the button or
        ' the grey background. The button and the system color are restored after printing.
        Button1.Hide()
        Me.BackColor = Color.White
        Me.Refresh()
        PrintForm(Me)
        Me.BackColor = SystemColors.Control
        Button1.Show()
    End Sub

#Region "range select"

    ''' <summary>
    ''' Draws st into img, starting at the canvas's top-left corner and consuming the string from
    ''' its front, one character per pass. Lowercase letters use fntcc, ^ becomes a raised small 2,
    ''' and anything else uses fnt, advancing 15 pixels for a half-width character and 28 for a
    ''' full-width one. zz counts half-width units. Once zz passes su*2 (more than 30 units for su =
    ''' 15, about 15 full-width characters), the next line starts 40 pixels lower.
    ''' </summary>
    Sub gyou(ByVal st As String, ByVal su As Integer)
        Dim sx, px, py, xx, yy, zz As Integer
        Dim fusu As Integer = 40

        py = 0
        px = 0
        zz = 0
        For n = 1 To st.Length
            ' The head character is compared as a string, so only a single character from a to z
            ' takes the italic branch.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, px, py - 6)
                px = px + 15
                zz = zz + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, px + 3, py)
                px = px + 12
                zz = zz + 1
            Else
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, px, py)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    px = px + 15
                    zz = zz + 1
                Else
                    px = px + 28
                    zz = zz + 2
                End If
            End If

            If zz > su * 2 Then
                ' When the character after the one just drawn is a comma or full stop, it is drawn
                ' at the end of this line rather than starting the next. The appended space covers
                ' the extra character removed here. It keeps the loop, whose count was fixed from
                ' the starting length, from running out of characters.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then

                    '3next
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, px, py)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                xx = px
                zz = 0
                py = py + fusu
                px = 0
            End If
            ' Drops the character just handled, so the next pass sees the following character at
            ' the head.
            st = st.Remove(0, 1)
        Next
    End Sub

    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim sx, px, py As Integer
        Dim fusu As Integer = 40
        yy = 12 + yy
        px = 0
        py = 0

        Dim pos1, pos2 As Integer
        Dim asu, bsu As String
        Dim pa, pb As Integer
        Dim asu2, bsu2 As String

        For n = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + px, yy - 6)
                px = px + 15
                py = py + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + px + 3, yy)
                px = px + 12
                py = py + 1
            ElseIf Strings.Left(st, 1) = "@" Then
                ' Removes the opening @, finds the closing one and takes the text in between. The
                ' closing @ is left at the head, so the end-of-pass Remove drops it. The appended
                ' spaces (3 here, then the run length + 2) replace the consumed characters, so the
                ' fixed loop count still finds input; they are later drawn as blank advances. A
                ' missing closing @ makes IndexOf return -1, and Strings.Left then throws.
                st = st.Remove(0, 1) & "   "
                pos2 = st.IndexOf("@")
                asu = Strings.Left(st, pos2)
                asu2 = ""
                For n2 = 1 To asu.Length + 2
                    asu2 = asu2 & " "
                Next
                st = st.Remove(0, pos2) & asu2
                g.DrawString(asu, fnt, Brushes.Black, xx + px + 3, yy)
                px = px + asu.Length * 16
                py = py + asu.Length

            ElseIf Strings.Left(st, 1) = "&" Then
                g.DrawString("+", fnt, Brushes.Black, xx + px + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + px + 3, yy + 8)
                px = px + 17
                py = py + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + px + 3, yy)
                px = px + 12
                py = py + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' Parses #numerator/denominator#: asu gets the text before the slash and bsu the
                ' text up to the closing #, with padding added as for @. A missing / or # makes
                ' Strings.Left throw.
                st = st.Remove(0, 1) & " "
                pos2 = st.IndexOf("/")
                asu = Strings.Left(st, pos2)
                st = st.Remove(0, pos2 + 1) & "   　  "
                pos2 = st.IndexOf("#")
                bsu = Strings.Left(st, pos2)

                st = st.Remove(0, pos2) & "    　 " & Space(asu.Length + bsu.Length)

                ' A numerator of exactly 0 prints a lone 0, and a denominator of exactly 1 prints
                ' the numerator inline; every other fraction is stacked.
                If asu = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + px, yy)
                    px = px + 15
                    py = py + 1
                Else
                    If bsu = "1" Then
                        g.DrawString(asu, fnt, Brushes.Black, xx + px, yy)
                        px = px + asu.Length * 15
                        py = py + asu.ToString.Length
                    Else
                        ' Stacks the fraction: the numerator sits at the caller's y (yy - 12), the
                        ' denominator 23 pixels lower, and the bar at yy + 13. The shorter part is
                        ' shifted right by 7 pixels for each character of length difference.
                        ' Example: #1/12# gives sx = 7 and pa = 2*13+5 = 31, so the bar is 33
                        ' pixels long and px grows by 43.
                        If asu.ToString.Length < bsu.ToString.Length Then
                            sx = (bsu.ToString.Length - asu.ToString.Length) * 7
                            g.DrawString(asu.ToString, fnt, Brushes.Black, xx + px + 5 + sx, yy - 12)
                            g.DrawString(bsu.ToString, fnt, Brushes.Black, xx + px + 5, 23 + yy - 12)
                            pa = bsu.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + px + 5, 25 + yy - 12, xx + px + pa + 7, 25 + yy - 12)
                            px = px + pa + 7 + 5
                            py = py + bsu.ToString.Length + 1
                        Else
                            sx = (asu.ToString.Length - bsu.ToString.Length) * 7
                            g.DrawString(asu.ToString, fnt, Brushes.Black, xx + px + 5, yy - 12)
                            g.DrawString(bsu.ToString, fnt, Brushes.Black, xx + px + 5 + sx, 23 + yy - 12)
                            pa = asu.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + px + 5, 25 + yy - 12, xx + px + pa + 7, 25 + yy - 12)
                            px = px + pa + 7 + 5
                            py = py + asu.ToString.Length + 1

                        End If
                    End If
                End If
            Else
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + px, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    px = px + 15
                    py = py + 1
                Else
                    px = px + 28
                    py = py + 2
                End If
            End If


            ' Both limits are checked because a fraction or a run adds many more pixels than
            ' units; for example, #1/12# adds 3 units but 43 pixels.
            If py >= su * 2 Or px > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then

                    '3next
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + px, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                sx = px
                py = 0
                yy = yy + fusu
                px = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same scanner as gyou2 but draws on img3 through g3, with extra markers and width
    ''' rules. m and w advance 22 instead of 15, &amp;text&amp; is a square root with a bar over the
    ''' text, ¢text¢ draws the text with a small arc above it, and Æ, not &amp;, gives ±. Other
    ''' half-width characters advance 14, and ° advances 12 even though Shift_JIS counts it as two
    ''' bytes.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim sx, px, py As Integer
        Dim fusu As Integer = 40
        yy = 12 + yy
        px = 0
        py = 0

        Dim pos1, pos2 As Integer
        Dim asu, bsu As String
        Dim pa, pb As Integer

        Dim sx2 As Integer
        Dim xz1 As Integer
        Dim asu2, bsu2 As String
        Dim asu3a, asu3b, asu3c, asu3d, asu3e As Integer
        Dim xz2 As Integer

        For n = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + px, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    px = px + 22
                Else
                    px = px + 15
                End If
                py = py + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + px + 3, yy)
                px = px + 12
                py = py + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Square root: the √ is drawn, the radicand follows 19 pixels to its right, and px
                ' grows by length*16+24. The bar then runs from xx + px - length*16 to xx + px at
                ' yy + 1. For &x+1& (3 characters), px grows by 72 and the bar covers the last 48
                ' pixels.
                st = st.Remove(0, 1) & "   "
                pos2 = st.IndexOf("&")
                asu = Strings.Left(st, pos2)
                asu2 = ""
                For n2 = 1 To asu.Length + 2
                    asu2 = asu2 & " "
                Next
                st = st.Remove(0, pos2) & asu2
                g3.DrawString("√", fnt, Brushes.Black, xx + px + 3, yy)
                g3.DrawString(asu, fnt, Brushes.Black, xx + px + 3 + 19, yy)
                px = px + asu.Length * 16 + 24
                py = py + asu.Length + 1
                g3.DrawLine(pen1b, xx + px - asu.Length * 16, yy + 1, xx + px, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                pos2 = st.IndexOf("@")
                asu = Strings.Left(st, pos2)
                asu2 = ""
                For n2 = 1 To asu.Length + 2
                    asu2 = asu2 & " "
                Next
                st = st.Remove(0, pos2) & asu2
                g3.DrawString(asu, fnt, Brushes.Black, xx + px + 3, yy)
                px = px + asu.Length * 16
                py = py + asu.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                ' The arc's 24 by 10 box is placed so that its centre falls near the middle of the
                ' drawn run; the 185° start and 170° sweep draw only the box's upper half.
                st = st.Remove(0, 1) & "   "
                pos2 = st.IndexOf("¢")
                asu = Strings.Left(st, pos2)
                asu2 = ""
                For n2 = 1 To asu.Length + 2
                    asu2 = asu2 & " "
                Next
                st = st.Remove(0, pos2) & asu2
                g3.DrawString(asu, fnt, Brushes.Black, xx + px + 3, yy)
                px = px + asu.Length * 16
                py = py + asu.Length
                g3.DrawArc(pen1b, xx + px - asu.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + px + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + px + 3, yy + 8)
                px = px + 17
                py = py + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + px + 3, yy)
                px = px + 12
                py = py + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & " "
                pos2 = st.IndexOf("/")
                asu = Strings.Left(st, pos2)
                st = st.Remove(0, pos2 + 1) & "   　  "
                pos2 = st.IndexOf("#")
                bsu = Strings.Left(st, pos2)

                st = st.Remove(0, pos2) & "    　 " & Space(asu.Length + bsu.Length)

                If asu = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + px, yy)
                    px = px + 15
                    py = py + 1
                Else
                    If bsu = "1" Then
                        g3.DrawString(asu, fnt, Brushes.Black, xx + px, yy)
                        px = px + asu.Length * 15
                        py = py + asu.ToString.Length
                    Else
                        If asu.ToString.Length < bsu.ToString.Length Then

                            sx = (bsu.ToString.Length - asu.ToString.Length) * 7
                            ' A numerator of just x uses the italic face and is raised 5 more
                            ' pixels, like the denominator letters below.
                            If asu = "x" Then
                                g3.DrawString(asu.ToString, fntcc, Brushes.Black, xx + px + 5 + sx, yy - 12 - 5)
                            Else
                                g3.DrawString(asu.ToString, fnt, Brushes.Black, xx + px + 5 + sx, yy - 12)
                            End If


                            ' The denominator is drawn one character at a time, 15 pixels apart,
                            ' so lowercase letters take fntcc; the bar width is still computed at
                            ' 13 pixels per character.
                            For m = 0 To bsu.Length - 1
                                If bsu.Substring(m, 1) >= "a" And bsu.Substring(m, 1) <= "z" Then
                                    g3.DrawString(bsu.Substring(m, 1), fntcc, Brushes.Black, xx + px + 5 + (15 * m), 23 + yy - 12 - 5)
                                Else

                                    g3.DrawString(bsu.Substring(m, 1), fnt, Brushes.Black, xx + px + 5 + (15 * m), 23 + yy - 12)
                                End If
                            Next

                            pa = bsu.ToString.Length * 13 + 5
                            g3.DrawLine(pen1b, xx + px + 5, 25 + yy - 12, xx + px + pa + 7, 25 + yy - 12)
                            px = px + pa + 7 + 5
                            py = py + bsu.ToString.Length + 1
                        Else
                            ' The numerator is at least as long as the denominator: it is drawn
                            ' one character at a time, 14 pixels apart, and the denominator is
                            ' centred under it by sx.
                            sx = (asu.ToString.Length - bsu.ToString.Length) * 7

                            sx2 = xx + px + 5
                            xz1 = 0
                            asu3a = 0
                            asu3b = 0
                            asu3c = 0
                            asu3d = 0
                            asu3e = 0
                            ' A √ in the numerator sets xz1 = 6 (extra bar and advance width),
                            ' asu3d = 2 (denominator shift) and asu3b, the start of the root's
                            ' bar. After a √, each + or - stores in asu3e where the root bar
                            ' stops, so the last such sign ends it. For √3+1, the bar ends 5
                            ' pixels into the + cell. For 1+√3, no sign follows the root, so asu3e
                            ' stays 0.
                            For center1 = 0 To asu.Length - 1
                                If asu.Substring(center1, 1) = "√" Then
                                    g3.DrawString("√", fnt, Brushes.Black, sx2, yy - 12)
                                    asu3b = sx2 + 15 + 5
                                    sx2 = sx2 + 15 + 2
                                    xz1 = 6
                                    asu3d = 2
                                Else
                                    If asu.Substring(center1, 1) = "Æ" Then
                                        g3.DrawString("+", fnt, Brushes.Black, sx2, yy - 14)
                                        g3.DrawString("-", fnt, Brushes.Black, sx2, yy - 4)
                                        sx2 = sx2 + 14
                                    Else
                                        g3.DrawString(asu.Substring(center1, 1), fnt, Brushes.Black, sx2, yy - 12)
                                        sx2 = sx2 + 14
                                    End If
                                    If xz1 = 6 Then
                                        If asu.Substring(center1, 1) = "+" Or asu.Substring(center1, 1) = "-" Then
                                            asu3e = sx2 + 5 - 14
                                        End If
                                    End If
                                End If
                            Next
                            If xz1 = 6 Then
                                asu3c = sx2 + 5
                                ' asu3e > 0 means a sign followed the root; without one, the bar
                                ' runs to asu3c, 5 pixels past the last numerator character.
                                If asu3c > asu3e And asu3e > 0 Then
                                    g3.DrawLine(pen1b, asu3b, yy - 11, asu3e, yy - 11)
                                Else
                                    g3.DrawLine(pen1b, asu3b, yy - 11, asu3c, yy - 11)

                                End If
                            End If


                            'bの出力
                            For m = 0 To bsu.Length - 1
                                If bsu.Substring(m, 1) >= "a" And bsu.Substring(m, 1) <= "z" Then
                                    g3.DrawString(bsu.Substring(m, 1), fntcc, Brushes.Black, xx + px + 5 + sx + asu3d + (15 * m), 23 + yy - 12 - 5)
                                Else
                                    g3.DrawString(bsu.Substring(m, 1), fnt, Brushes.Black, xx + px + 5 + sx + asu3d + (15 * m), 23 + yy - 12)
                                End If
                            Next

                            ' The bar and the advance are widened by xz1 when the numerator
                            ' contains a root. Example: #12/5# gives sx = 7 and pa = 31, a bar
                            ' from +5 to +38, and px grows by 43.
                            pa = asu.ToString.Length * 13 + 5
                            g3.DrawLine(pen1b, xx + px + 5, 25 + yy - 12, xx + px + pa + 7 + xz1, 25 + yy - 12)
                            px = px + pa + 7 + 5 + xz1
                            py = py + asu.ToString.Length + 1

                        End If
                    End If
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + px, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    px = px + 14
                    py = py + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        px = px + 12
                    Else
                        px = px + 28
                    End If

                    py = py + 2
                End If
            End If


            If py >= su * 2 Or px > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then

                    '3next
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + px, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                sx = px
                py = 0
                yy = yy + fusu
                px = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Copies the strings from Form11 and then lays out six numbered sections on img3 at fixed
    ''' coordinates. Sections 1 to 3 have two rows of three items 300 pixels apart, sections 4 and 5
    ''' one row of four items 200 apart, and section 6 a two-by-two grid. Each gyou23 call passes
    ''' gyo - 13, which the routine's +12 brings to gyo - 1, and su = 15.
    ''' </summary>
    Private Sub Form13_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim gyo As Integer
        For n = 1 To 30
            ' Entries used with .ToString below (1–3, 7–9 and 13–15) throw a
            ' NullReferenceException if they are Nothing; any other entry that is Nothing leaves
            ' only its label after &.
            monkotas(n) = Form11.monkotas(n)
        Next

        ' A new Bitmap starts out transparent, so the canvas is painted white before any text is
        ' drawn.
        g3.FillRectangle(Brushes.White, 0, 0, img3.Width, img3.Height)
        gyo = 20
        g3.DrawString("１．", fnt, Brushes.Black, 0, gyo)
        gyou23(50, gyo - 13, "(1) ア) " & monkotas(1).ToString, 15)
        gyou23(350, gyo - 13, "    イ) " & monkotas(2).ToString, 15)
        gyou23(650, gyo - 13, "    ウ) " & monkotas(3).ToString, 15)

        gyou23(50, gyo - 13 + 50, "(2) " & monkotas(4), 15)
        gyou23(350, gyo - 13 + 50, "(3) " & monkotas(5), 15)
        gyou23(650, gyo - 13 + 50, "(4) " & monkotas(6), 15)

        gyo = 130
        g3.DrawString("２．", fnt, Brushes.Black, 0, gyo)
        gyou23(50, gyo - 13, "(1) ア) " & monkotas(7).ToString, 15)
        gyou23(350, gyo - 13, "    イ) " & monkotas(8).ToString, 15)
        gyou23(650, gyo - 13, "    ウ) " & monkotas(9).ToString, 15)
        gyou23(50, gyo - 13 + 50, "(2) " & monkotas(10), 15)
        gyou23(350, gyo - 13 + 50, "(3) " & monkotas(11), 15)
        gyou23(650, gyo - 13 + 50, "(4) " & monkotas(12), 15)

        gyo = 240
        g3.DrawString("３．", fnt, Brushes.Black, 0, gyo)
        gyou23(50, gyo - 13, "(1) ア) " & monkotas(13).ToString, 15)
        gyou23(350, gyo - 13, "    イ) " & monkotas(14).ToString, 15)
        gyou23(650, gyo - 13, "    ウ) " & monkotas(15).ToString, 15)
        gyou23(50, gyo - 13 + 50, "(2) " & monkotas(16), 15)
        gyou23(350, gyo - 13 + 50, "(3) " & monkotas(17), 15)
        gyou23(650, gyo - 13 + 50, "(4) " & monkotas(18), 15)

        gyo = 350
        g3.DrawString("４．", fnt, Brushes.Black, 0, gyo)
        gyou23(50, gyo - 13, "(1) " & monkotas(19), 15)
        gyou23(250, gyo - 13, "(2) " & monkotas(20), 15)
        gyou23(450, gyo - 13, "(3) " & monkotas(21), 15)
        gyou23(650, gyo - 13, "(4) " & monkotas(22), 15)

        gyo = 410
        g3.DrawString("５．", fnt, Brushes.Black, 0, gyo)
        gyou23(50, gyo - 13, "(1) " & monkotas(23), 15)
        gyou23(250, gyo - 13, "(2) " & monkotas(24), 15)
        gyou23(450, gyo - 13, "(3) " & monkotas(25), 15)
        gyou23(650, gyo - 13, "(4) " & monkotas(26), 15)

        gyo = 470
        g3.DrawString("６．", fnt, Brushes.Black, 0, gyo)
        gyou23(50, gyo - 13, "(1) " & monkotas(27), 15)
        gyou23(400, gyo - 13, "(2) " & monkotas(28), 15)
        gyou23(50, gyo - 13 + 50, "(3) " & monkotas(29), 15)
        gyou23(400, gyo - 13 + 50, "(4) " & monkotas(30), 15)

        ' Scales the 1000×1600 canvas into a 600×1200 area of img (0.6 horizontally, 0.75
        ' vertically), then shows img.
        g.DrawImage(img3, 0, 0, 600, 1200)
        Me.PictureBox1.Image = img
    End Sub

    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim str As DialogResult

        ' Asks for confirmation and, when an image is present, puts it on the clipboard; passing
        ' True keeps the data there after the application exits.
        str = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If str = System.Windows.Forms.DialogResult.Yes Then

            With PictureBox1
                If Not .Image Is Nothing Then
                    '画像をクリップボードにコピー
                    Clipboard.SetDataObject(.Image, True)
                    MessageBox.Show("クリックボードにコピーしました。")
                End If
            End With
        End If
    End Sub
End Class
