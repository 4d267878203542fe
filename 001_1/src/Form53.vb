' Builds a printable sheet of six numbered rows from strings copied out of Form51, where each row
' shows an expression, a slope and an intercept. The sheet is drawn into an offscreen bitmap and
' shown in PictureBox1. The gyou routines walk a string one character at a time, turn marker
' characters into formatted math (italic letters, exponents, ±, literal runs and stacked
' fractions) and wrap lines by a width budget. Load draws every row onto the large canvas img3
' through gyou23, then scales img3 into img for display. Button1 prints a screen capture of the
' form, and clicking the picture offers to copy it to the clipboard.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Text

Public Class Form53


    Inherits Form

    ''' <summary>
    ''' Counts Shift_JIS bytes, so a half-width character gives 1 and a full-width one gives 2, e.g.
    ''' "a" gives 1 and "あ" gives 2; the drawing routines compare this with the string length to
    ''' choose a 15 px or a 28 px advance.
    ''' </summary>
    Shared Function LenB(ByVal stTarget As String) As Int32
        ' LenB=> [半角1　全角2]
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter than that; e.g.
    ''' "abcdef" with 2 gives start index 4 and returns "ef".
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        Dim iStartIndex As Integer
        If iLength > stTarget.Length Then
            sRight = stTarget
        Else
            '開始位置
            iStartIndex = stTarget.Length - iLength
            sRight = stTarget.Substring(iStartIndex)
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length;
    ''' e.g. "abcdef" with 4 returns "abcd".
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        Dim iStartIndex As Integer
        If iLength > stTarget.Length Then
            sLeft = stTarget
        Else
            iStartIndex = 0
            sLeft = stTarget.Substring(iStartIndex, iLength)
        End If
    End Function


#Region "印刷"
    ' Standard constant
    Const SRCCOPY As Integer = &HCC0020

    ' Win32 API declaration
    Private Declare Function BitBlt Lib "gdi32.dll" _
        (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, _
        ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, _
        ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean

    ' Memory Image
    Dim memoryImage As Bitmap

    ''' <summary>
    ''' memoryImage has to hold the capture before Print runs, because the PrintPage handler reads
    ''' it from the field; it is disposed whether the dialog is confirmed or cancelled.
    ''' </summary>
    Public Sub PrintForm(ByVal frm As Form)
        ' Capture
        memoryImage = CaptureControl(frm)
        ' PrintDocument
        Dim myDoc As New PrintDocument
        ' The handler draws memoryImage once and leaves HasMorePages false, so each print job is a
        ' single page.
        AddHandler myDoc.PrintPage, AddressOf PrintDocument1_PrintPage
        ' Show Print Dialog
        Dim dlg As New PrintDialog()
        dlg.Document = myDoc
        ' Print
        If dlg.ShowDialog() = DialogResult.OK Then
            ' Print raises PrintPage before it returns, which is why disposing memoryImage
            ' afterwards is done only once the page has been drawn.
            myDoc.Print()
        End If
        ' dispose memory image
        memoryImage.Dispose()
        dlg.Dispose()
        myDoc.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the pixels currently painted in the control's client area into a new bitmap of the
    ''' same size; the caller owns the returned bitmap and must dispose it, as PrintForm does.
    ''' </summary>
    Public Function CaptureControl(ByVal ctrl As Control) As Bitmap
        Dim mygh As Graphics = ctrl.CreateGraphics
        Dim myImg As New Bitmap(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height, mygh)
        Dim myg As Graphics = Graphics.FromImage(myImg)
        ' Both device contexts stay locked until ReleaseHdc, so neither Graphics object may be
        ' drawn on between here and the release calls.
        Dim mydhdc As IntPtr = mygh.GetHdc()
        Dim mydc As IntPtr = myg.GetHdc()
        '
        ' BitBlt
        BitBlt(mydc, 0, 0, myImg.Width, myImg.Height, mydhdc, 0, 0, SRCCOPY)
        '
        mygh.ReleaseHdc(mydhdc)
        ' Both HDCs are released before their Graphics objects are disposed; only the Graphics
        ' wrappers are freed, and myImg keeps the copied pixels.
        myg.ReleaseHdc(mydc)
        myg.Dispose()
        mygh.Dispose()
        Return myImg
    End Function

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' Places the captured image 75 page units from the top-left corner of the printed page, at
        ' its captured pixel size.
        e.Graphics.DrawImage(memoryImage, 75, 75)
    End Sub

    ''' <summary>
    ''' Hides the button, switches to a white background and forces a repaint before capturing, so
    ''' the printout shows a white form without the button; both are restored after printing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Button1.Hide()
        Me.BackColor = Color.White
        Me.Refresh()
        Me.PrintForm(Me)
        Me.BackColor = SystemColors.Control
        Me.Button1.Show()

    End Sub
#End Region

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

    '解説1行目
    Dim img As New Bitmap(800, 1600)
    ''' <summary>
    ''' g draws into img, the bitmap that Load assigns to PictureBox1; gyou and gyou2 draw here.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(100, 100)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' img3 is the larger working canvas that gyou23 writes to; Load scales it down into img.
    ''' </summary>
    Dim img3 As New Bitmap(1000, 1600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    ''' <summary>
    ''' fntcc (italic) is used for lowercase a–z, fntt (small) for the exponent digits 2 and 3, and
    ''' fnt for all other text.
    ''' </summary>
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)


    ''' <summary>
    ''' Load copies indexes 1 to 27 from Form51 and reads three of every four slots as the rows'
    ''' expression, slope and intercept.
    ''' </summary>
    Dim monkota(27) As Integer
    Dim monkotas(27) As String

    ''' <summary>
    ''' Draws st on g starting at (0,0); i is the x position in pixels, k the y position, and j
    ''' counts width units (half-width 1, full-width 2). A line wraps once j exceeds su*2, e.g. su =
    ''' 10 wraps after 21 units; each new line is 40 px lower.
    ''' </summary>
    Public Sub gyou(ByVal st As String, ByVal su As Integer)

        Dim i As Integer, j As Integer, k As Integer
        Dim ky As Integer = 40
        k = 0
        i = 0   '半角の数
        j = 0   ' 全角の数
        Dim a As Integer
        Dim len2 As Integer = st.Length
        ' Runs once per character of the original string; each pass consumes the first character
        ' with Remove, so st must keep at least one character for every remaining pass.
        For v As Integer = 1 To len2


            ' Lowercase letters are drawn in the italic font and raised by 6 px.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, i, k - 6)
                i = i + 15
                j = j + 1
            Else
                ' "^" is a marker that draws a small "2" as a squared exponent and takes less
                ' width than a normal character.
                If Strings.Left(st, 1) = "^" Then
                    g.DrawString("2", fntt, Brushes.Black, i + 3, k)
                    i = i + 12
                    j = j + 1
                Else
                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, i, k)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        i = i + 15
                        j = j + 1
                    Else
                        i = i + 28
                        j = j + 2
                    End If
                End If
            End If


            ' If the next character is a full-stop or comma mark, it is drawn at the end of the
            ' current line and skipped instead of starting the new line; the added space keeps the
            ' string long enough for the fixed pass count.
            If j > su * 2 Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, i, k)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                a = i
                j = 0
                k = k + ky
                i = 0
            End If

            st = st.Remove(0, 1)
        Next
    End Sub

    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i As Integer, j As Integer
        Dim ky As Integer = 40
        ' The 12 px shift leaves room for a fraction numerator, which is drawn at yy - 12.
        yy = 12 + yy
        i = 0   '半角の数
        j = 0   ' 全角の数

        Dim a As Integer, q As Integer, w As Integer, r As Integer
        Dim up As String, dn As String, bc As String, sp As String
        Dim len2 As Integer = st.Length

        For v As Integer = 1 To len2

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i, yy - 6)
                i = i + 15
                j = j + 1
            Else

                If Strings.Left(st, 1) = "^" Then
                    g.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy)
                    i = i + 12
                    j = j + 1
                Else

                    If Strings.Left(st, 1) = "~" Then
                        g.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy)
                        i = i + 12
                        j = j + 1
                    Else

                        ' Text between two "@" is drawn as one run with a 16 px advance per
                        ' character. For "@abc@x", bc is "abc" and st is left starting at the
                        ' closing "@", which the Remove at the end of the pass consumes. A closing
                        ' "@" is required: without one IndexOf gives -1 and Strings.Left throws.
                        ' The added spaces pad for the passes still counted from the original
                        ' length.
                        If Strings.Left(st, 1) = "@" Then
                            st = st.Remove(0, 1) & "   "
                            a = st.IndexOf("@")
                            bc = Strings.Left(st, a)
                            sp = ""
                            For u As Integer = 1 To bc.Length + 2
                                sp += " "
                            Next
                            st = st.Remove(0, a) & sp
                            g.DrawString(bc, fnt, Brushes.Black, xx + i + 3, yy)
                            i = i + bc.Length * 16
                            j = j + bc.Length
                        Else

                            ' "&" stacks a plus over a minus to draw the ± sign.
                            If Strings.Left(st, 1) = "&" Then
                                g.DrawString("+", fnt, Brushes.Black, xx + i + 3, yy - 2)
                                g.DrawString("-", fnt, Brushes.Black, xx + i + 3, yy + 8)
                                i = i + 17
                                j = j + 1
                            Else

                                ' Parses "#up/dn#"; a "/" and a closing "#" are both required. For
                                ' "#1/2#" this gives up "1" and dn "2", and st is left at the
                                ' closing "#" for the end-of-pass Remove. The padding keeps later
                                ' passes supplied with characters.
                                If Strings.Left(st, 1) = "#" Then
                                    st = st.Remove(0, 1) & " "
                                    a = st.IndexOf("/")
                                    up = Strings.Left(st, a)
                                    st = st.Remove(0, a + 1) & "   　  "
                                    a = st.IndexOf("#")
                                    dn = Strings.Left(st, a)
                                    st = st.Remove(0, a) & "    　 " & Space(up.Length + dn.Length)

                                    ' A numerator of "0" is drawn as a plain 0 rather than as a
                                    ' fraction.
                                    If up = "0" Then
                                        g.DrawString("0", fnt, Brushes.Black, xx + i, yy)
                                        i = i + 15
                                        j = j + 1
                                    Else

                                        ' A denominator of "1" draws the numerator as a whole
                                        ' number.
                                        If dn = "1" Then
                                            g.DrawString(up, fnt, Brushes.Black, xx + i, yy)
                                            i = i + up.Length * 15
                                            j = j + up.ToString.Length
                                        Else
                                            ' The shorter part is shifted 7 px per character of
                                            ' length difference to centre it over the longer part,
                                            ' and the bar is 13 px per character of the longer
                                            ' part plus 5. E.g. up "5", dn "12": q = 7, w = 31,
                                            ' the bar runs 38 px, i advances 43 and j advances 3.
                                            If up.ToString.Length < dn.ToString.Length Then
                                                q = (dn.ToString.Length - up.ToString.Length) * 7
                                                g.DrawString(up.ToString, fnt, Brushes.Black, xx + i + 5 + q, yy - 12)
                                                g.DrawString(dn.ToString, fnt, Brushes.Black, xx + i + 5, 23 + yy - 12)
                                                w = dn.ToString.Length * 13 + 5
                                                g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + w + 7, 25 + yy - 12)
                                                i = i + w + 7 + 5
                                                j = j + dn.ToString.Length + 1
                                            Else
                                                q = (up.ToString.Length - dn.ToString.Length) * 7
                                                g.DrawString(up.ToString, fnt, Brushes.Black, xx + i + 5, yy - 12)
                                                g.DrawString(dn.ToString, fnt, Brushes.Black, xx + i + 5 + q, 23 + yy - 12)
                                                w = up.ToString.Length * 13 + 5
                                                g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + w + 7, 25 + yy - 12)
                                                i = i + w + 7 + 5
                                                j = j + up.ToString.Length + 1
                                            End If
                                        End If
                                    End If
                                Else
                                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i, yy)
                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                        i = i + 15
                                        j = j + 1
                                    Else
                                        i = i + 28
                                        j = j + 2
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If

            ' This wraps at the boundary itself (>=), unlike gyou (>), and also wraps on pixel
            ' width, since @ runs and fractions advance i by amounts that do not match j.
            If j >= su * 2 Or i > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                a = i
                j = 0
                yy = yy + ky
                i = 0
            End If

            st = st.Remove(0, 1)
        Next


    End Sub

    '特別　
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' Follows gyou2 step for step with the same markers and wrap rules, but draws onto g3
        ' (img3) instead of g.
        Dim i As Integer, j As Integer
        Dim ky As Integer = 40
        yy = 12 + yy
        i = 0   '半角の数
        j = 0   ' 全角の数

        Dim a As Integer, q As Integer, w As Integer, r As Integer
        Dim up As String, dn As String, bc As String, sp As String
        Dim len2 As Integer = st.Length

        For v As Integer = 1 To len2

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i, yy - 6)
                i = i + 15
                j = j + 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy)
                    i = i + 12
                    j = j + 1
                Else

                    If Strings.Left(st, 1) = "@" Then
                        st = st.Remove(0, 1) & "   "
                        a = st.IndexOf("@")
                        bc = Strings.Left(st, a)
                        sp = ""
                        For u As Integer = 1 To bc.Length + 2
                            sp += " "
                        Next
                        st = st.Remove(0, a) & sp
                        g3.DrawString(bc, fnt, Brushes.Black, xx + i + 3, yy)
                        i = i + bc.Length * 16
                        j = j + bc.Length
                    Else

                        If Strings.Left(st, 1) = "&" Then
                            g3.DrawString("+", fnt, Brushes.Black, xx + i + 3, yy - 2)
                            g3.DrawString("-", fnt, Brushes.Black, xx + i + 3, yy + 8)
                            i = i + 17
                            j = j + 1
                        Else
                            If Strings.Left(st, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy)
                                i = i + 12
                                j = j + 1
                            Else

                                If Strings.Left(st, 1) = "#" Then
                                    st = st.Remove(0, 1) & " "
                                    a = st.IndexOf("/")
                                    up = Strings.Left(st, a)
                                    st = st.Remove(0, a + 1) & "   　  "
                                    a = st.IndexOf("#")
                                    dn = Strings.Left(st, a)
                                    st = st.Remove(0, a) & "    　 " & Space(up.Length + dn.Length)

                                    If up = "0" Then
                                        g3.DrawString("0", fnt, Brushes.Black, xx + i, yy)
                                        i = i + 15
                                        j = j + 1
                                    Else

                                        If dn = "1" Then
                                            g3.DrawString(up, fnt, Brushes.Black, xx + i, yy)
                                            i = i + up.Length * 15
                                            j = j + up.ToString.Length
                                        Else
                                            If up.ToString.Length < dn.ToString.Length Then
                                                q = (dn.ToString.Length - up.ToString.Length) * 7
                                                g3.DrawString(up.ToString, fnt, Brushes.Black, xx + i + 5 + q, yy - 12)
                                                g3.DrawString(dn.ToString, fnt, Brushes.Black, xx + i + 5, 23 + yy - 12)
                                                w = dn.ToString.Length * 13 + 5
                                                g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + w + 7, 25 + yy - 12)
                                                i = i + w + 7 + 5
                                                j = j + dn.ToString.Length + 1
                                            Else
                                                q = (up.ToString.Length - dn.ToString.Length) * 7
                                                g3.DrawString(up.ToString, fnt, Brushes.Black, xx + i + 5, yy - 12)
                                                g3.DrawString(dn.ToString, fnt, Brushes.Black, xx + i + 5 + q, 23 + yy - 12)
                                                w = up.ToString.Length * 13 + 5
                                                g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + w + 7, 25 + yy - 12)
                                                i = i + w + 7 + 5
                                                j = j + up.ToString.Length + 1
                                            End If
                                        End If
                                    End If
                                Else
                                    g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i, yy)
                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                        i = i + 15
                                        j = j + 1
                                    Else
                                        i = i + 28
                                        j = j + 2
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            If j >= su * 2 Or i > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                a = i
                j = 0
                yy = yy + ky
                i = 0
            End If

            st = st.Remove(0, 1)
        Next
    End Sub

    ''' <summary>
    ''' Copies the source strings, clears both canvases, then draws six rows 50 px apart starting at
    ''' y = 20. Each row has a number label and three columns at x 50, 350 and 650, each wrapped
    ''' with su = 15. Row n reads monkotas indexes 4n-3 to 4n-1, so slots 4, 8, … are not read here.
    ''' </summary>
    Private Sub Form53_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        'モンタージュ　見本
        For i As Integer = 1 To 27
            monkotas(i) = Form51.monkotas(i)

        Next


        ' A new Bitmap starts fully transparent, so both canvases are filled white before any text
        ' is drawn.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        g3.FillRectangle(Brushes.White, 0, 0, img3.Width, img3.Height)

        Dim yy As Integer

        yy = 20
        g3.DrawString("１．", fnt, Brushes.Black, 0, yy)
        ' Passing yy - 13 cancels the +12 that gyou23 adds, so the column text sits 1 px above the
        ' row label.
        gyou23(50, yy - 13, "式 " & monkotas(1), 15)
        gyou23(350, yy - 13, "傾き " & monkotas(2), 15)
        gyou23(650, yy - 13, "切片 " & monkotas(3), 15)


        yy = 70
        g3.DrawString("２．", fnt, Brushes.Black, 0, yy)
        gyou23(50, yy - 13, "式 " & monkotas(5), 15)
        gyou23(350, yy - 13, "傾き " & monkotas(6), 15)
        gyou23(650, yy - 13, "切片 " & monkotas(7), 15)


        yy = 120
        g3.DrawString("３．", fnt, Brushes.Black, 0, yy)
        gyou23(50, yy - 13, "式 " & monkotas(9), 15)
        gyou23(350, yy - 13, "傾き " & monkotas(10), 15)
        gyou23(650, yy - 13, "切片 " & monkotas(11), 15)



        yy = 170
        g3.DrawString("４．", fnt, Brushes.Black, 0, yy)
        gyou23(50, yy - 13, "式 " & monkotas(13), 15)
        gyou23(350, yy - 13, "傾き " & monkotas(14), 15)
        gyou23(650, yy - 13, "切片 " & monkotas(15), 15)


        yy = 220
        g3.DrawString("５．", fnt, Brushes.Black, 0, yy)
        gyou23(50, yy - 13, "式 " & monkotas(17), 15)
        gyou23(350, yy - 13, "傾き " & monkotas(18), 15)
        gyou23(650, yy - 13, "切片 " & monkotas(19), 15)


        yy = 270
        g3.DrawString("６．", fnt, Brushes.Black, 0, yy)
        gyou23(50, yy - 13, "式 " & monkotas(21), 15)
        gyou23(350, yy - 13, "傾き " & monkotas(22), 15)
        gyou23(650, yy - 13, "切片 " & monkotas(23), 15)

        ' Scales the 1000×1600 img3 into a 600×1200 area of img, i.e. a factor of 0.6 across and
        ' 0.75 down, so the text is squeezed horizontally.
        g.DrawImage(img3, 0, 0, 600, 1200)
        ' From this point PictureBox1 displays img, and that bitmap is what the click handler
        ' copies to the clipboard.
        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Asks for confirmation and then copies the displayed bitmap to the clipboard.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        'クリックボートにコピーしますか？   
        Dim result As DialogResult =
        MessageBox.Show("クリックボードにコピーしますか？", "",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Information)

        'YesならPictureBox1の画像をクリップボードにコピー
        If result = DialogResult.Yes Then
            With Me.PictureBox1
                ' With no image nothing is copied and no confirmation message is shown.
                If Not (.Image Is Nothing) Then
                    ' The True argument keeps the image on the clipboard after the application
                    ' exits.
                    Clipboard.SetDataObject(.Image, True)
                    MessageBox.Show("クリックボードにコピーしました。")
                End If
            End With

        End If

    End Sub
End Class
