' Renders up to twenty answer strings, copied from Form71's monkotas array, as math-style text on
' an off-screen bitmap, shows the result in PictureBox1, and lets the user print the form or copy
' the picture to the clipboard. The gyou routines read a string one character at a time. They
' interpret single-character and delimited markers for superscripts, ±, square roots, fractions
' and arcs, and keep a horizontal pixel offset and a width count that trigger line wraps. gyou23
' draws onto g3/img3, which Form73_Load fills and then scales into img; gyou and gyou2 draw
' straight onto g/img. Printing copies the form's client area with BitBlt into the memoryImage
' field, which the PrintPage handler then draws.
Imports System.Text

Public Class Form73
    ''' <summary>
    ''' Returns the Shift_JIS byte count, so a half-width character counts 1 and a full-width one
    ''' counts 2; the drawing routines compare it with Length for a single character to pick a
    ''' narrow or wide advance. Characters Shift_JIS cannot encode become a one-byte question mark
    ''' and so count as half-width.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        '半角は１、全角は２とカウント

        Return Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)

    End Function


    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length;
    ''' sRight("abcde", 2) gives "de" and sRight("ab", 5) gives "ab".
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then

            Return stTarget.Substring(stTarget.Length - iLength)
        Else

            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length;
    ''' sLeft("abcde", 3) gives "abc".
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then

            Return stTarget.Substring(0, iLength)
        Else

            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Win32 block transfer that CaptureControl uses to copy pixels from the control's device
    ''' context into the bitmap's.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
    ''' <summary>
    ''' Raster operation that makes BitBlt copy source pixels to the destination unchanged.
    ''' </summary>
    Const SRCCOPY As Integer = &HCC0020


    ''' <summary>
    ''' Shared by PrintForm and the PrintPage handler: PrintForm fills it before printing and
    ''' disposes it afterwards, so the handler may only run in between.
    ''' </summary>
    Private memoryImage As Bitmap


    'キャプチャとプリントをしてくれる関数
    Public Sub PrintForm(ByVal frm As Form)
        'フォームのキャプチャを取る
        memoryImage = CaptureControl(frm)

        '印刷ドキュメントの作成
        Dim pd As New Printing.PrintDocument()
        ' The handler reads memoryImage, so the capture above has to happen before pd.Print raises
        ' PrintPage.
        AddHandler pd.PrintPage, New Printing.PrintPageEventHandler(
            AddressOf PrintDocument1_PrintPage)

        '印刷するかどうかダイアログで尋ねる
        Dim ps As New PrintDialog()
        ps.Document = pd
        ' Printing happens only on OK; the capture and dialog are disposed either way.
        If ps.ShowDialog() = DialogResult.OK Then
            '印刷する
            pd.Print()
        End If

        'イメージの破棄
        memoryImage.Dispose()
        ps.Dispose()
        pd.Dispose()

    End Sub
    'コントロールのキャプチャを取る
    Public Function CaptureControl(ByVal ctrl As Control) As Bitmap
        'Graphicsオブジェクトの作成
        Dim g As Graphics = ctrl.CreateGraphics()
        'キャプチャイメージの作成
        Dim memoryImage As New Bitmap(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height, g)
        ' A Graphics over the new bitmap supplies the destination device context for BitBlt.
        Dim mg As Graphics = Graphics.FromImage(memoryImage)
        'memoryImageにコントロールの画像をコピー
        Dim dc1 As IntPtr = g.GetHdc()
        Dim dc2 As IntPtr = mg.GetHdc()
        ' Copies the whole client area, origin to origin, from the on-screen control; it takes
        ' what is currently painted, which is why Button1_Click refreshes the form first.
        BitBlt(dc2, 0, 0, memoryImage.Width, memoryImage.Height, dc1, 0, 0, SRCCOPY)
        ' Each HDC is released before its Graphics is disposed; the bitmap itself goes to the
        ' caller, who owns and disposes it.
        g.ReleaseHdc(dc1)
        mg.ReleaseHdc(dc2)
        'リソースを解放
        mg.Dispose()
        g.Dispose()
        Return memoryImage
    End Function
    'プリントイベントハンドラ
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        'プリンタのマージンにかかわらず描画する
        e.Graphics.DrawImage(memoryImage, 75, 75)
    End Sub

    ''' <summary>
    ''' Hides the button and switches to a white background so neither shows in the capture, then
    ''' restores both after PrintForm returns; Refresh forces the repaint before BitBlt reads the
    ''' screen.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Button1.Hide()
        BackColor = Color.White
        Refresh()
        PrintForm(Me)
        BackColor = SystemColors.Control
        Button1.Show()
    End Sub
    ''' <summary>
    ''' Draws st onto g from the top-left corner, with org as the x offset, moji as the y offset and
    ''' ji as a width count (1 per half-width, 2 per full-width). Letters a to z go in italic fntcc
    ''' 6 px higher, "^" becomes a small superscript 2, and anything else is drawn in fnt. Once ji
    ''' exceeds su*2 the next line starts 40 px lower.
    ''' </summary>
    Sub gyou(st As String, su As Integer)
        '一行に2つまで
        Dim tate As Integer = 40
        Dim moji As Integer
        Dim org As Integer
        Dim ji As Integer
        Dim ichi As Integer, SsS As Integer
        moji = 0
        org = 0
        ji = 0
        ' The bound is fixed at the starting length and each pass removes one character from the
        ' front, so st acts as a queue; any extra removal appends a space so the string stays at
        ' least as long as the remaining passes.
        For i = 1 To st.Length ' 文字分繰り返し
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then  '数式が１文字の時
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, org, moji - 6)
                org = org + 15
                ji += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, org + 3, moji)
                org = org + 12
                ji += 1
            Else
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, org, moji)
                ' For one character, equal Length and Shift_JIS byte count means half-width (15
                ' px, ji + 1); otherwise full-width (28 px, ji + 2).
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then '半角は１つ，全角は２つです。
                    org = org + 15
                    ji += 1
                Else
                    org = org + 28
                    ji += 2
                End If
            End If
            ' With su = 2 the line breaks once ji reaches 5, e.g. after two full-width characters
            ' and one half-width.
            If ji > su * 2 Then  'ji：文字数      １行に2問
                ' A following comma or full stop is drawn at the end of this line instead of
                ' opening the next; appending a space and removing the current character here,
                ' plus the removal at the loop bottom, drops it without shortening the queue below
                ' the pass count.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then '次の文字が読点なら
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, org, moji) ' 先に読点だけ描画
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                ichi = org
                ji = 0
                ' The next line starts tate (40 px) lower at x = 0.
                moji = moji + tate
                org = 0
            End If
            st = st.Remove(0, 1)
        Next i
    End Sub
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        '一行に2つまで
        Dim tate As Integer = 40
        Dim org As Integer
        Dim ji As Integer
        Dim ichi As Integer, SsS As Integer
        yy = 12 + yy
        org = 0
        ji = 0
        For i = 1 To st.Length ' 文字分繰り返し
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then  '数式が１文字の時
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + org, yy - 6)
                org = org + 15
                ji += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + org + 3, yy)
                org = org + 12
                ji += 1
            ElseIf Strings.Left(st, 1) = "@" Then
                ' Drops the opening "@", takes the text up to the closing "@" (which must be
                ' present) and leaves that marker in front for the loop-bottom removal. Trailing
                ' spaces keep the string outlasting the fixed pass count after several characters
                ' go in one pass; they are drawn as blank advance.
                st = st.Remove(0, 1) & "   "
                Dim k, la As Integer
                Dim ss, tt As String
                k = st.IndexOf("@")
                ss = Strings.Left(st, k)
                tt = ""
                For ii = 1 To ss.Length + 2
                    tt += " "
                Next
                st = st.Remove(0, k) + tt
                g.DrawString(ss, fnt, Brushes.Black, xx + org + 3, yy)
                ' A run advances 16 px per character; "abc" moves org by 48 and ji by 3.
                org = org + ss.Length * 16
                ji += ss.Length
            ElseIf Strings.Left(st, 1) = "&" Then
                ' ± is a "+" drawn 2 px up and a "-" drawn 8 px down at the same x.
                g.DrawString("+", fnt, Brushes.Black, xx + org + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + org + 3, yy + 8)
                org = org + 17
                ji += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + org + 3, yy)
                org = org + 12
                ji += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' ss becomes the numerator up to "/", tt the denominator up to the closing "#",
                ' which stays in front for the loop-bottom removal; the padding again covers
                ' characters consumed in this pass.
                st = st.Remove(0, 1) & " "
                Dim k, la As Integer
                Dim ss, tt As String
                k = st.IndexOf("/")
                ss = Strings.Left(st, k)
                st = st.Remove(0, k + 1) + "   　  "
                k = st.IndexOf("#")
                tt = Strings.Left(st, k)
                st = st.Remove(0, k) + "    　 " + Space(ss.Length + tt.Length)

                ' A numerator of "0" prints just 0, and a denominator of "1" prints the numerator
                ' alone, so neither draws a bar.
                If ss = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + org, yy)
                    org = org + 15
                    ji += 1
                ElseIf tt = "1" Then
                    g.DrawString(ss, fnt, Brushes.Black, xx + org, yy)
                    org = org + ss.Length * 15
                    ji += ss.ToString.Length
                Else
                    ' The shorter part is centred by 7 px per character of difference: numerator
                    ' at yy - 12, denominator at yy + 11, bar at yy + 13 and 13 px per character
                    ' of the longer part plus 5. For "#1/12#": la = 7, SsS = 31, the bar runs from
                    ' x+5 to x+38, org advances 43 and ji grows by 3.
                    If ss.ToString.Length < tt.ToString.Length Then
                        la = (tt.ToString.Length - ss.ToString.Length) * 7
                        g.DrawString(ss.ToString, fnt, Brushes.Black, xx + org + 5 + la, yy - 12)
                        g.DrawString(tt.ToString, fnt, Brushes.Black, xx + org + 5, 23 + yy - 12)
                        SsS = tt.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + org + 5, 25 + yy - 12, xx + org + SsS + 7, 25 + yy - 12)
                        org = org + SsS + 7 + 5
                        ji += tt.ToString.Length + 1
                    Else
                        la = (ss.ToString.Length - tt.ToString.Length) * 7
                        g.DrawString(ss.ToString, fnt, Brushes.Black, xx + org + 5, yy - 12)
                        g.DrawString(tt.ToString, fnt, Brushes.Black, xx + org + 5 + la, 23 + yy - 12)
                        SsS = ss.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + org + 5, 25 + yy - 12, xx + org + SsS + 7, 25 + yy - 12)
                        org = org + SsS + 7 + 5
                        ji += ss.ToString.Length + 1
                    End If
                End If
            Else
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + org, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then '半角は１つ，全角は２つです。
                    org = org + 15
                    ji += 1
                Else
                    org = org + 28
                    ji += 2
                End If
            End If
            ' With su = 2 a line wraps at ji >= 4 or org > 54 px; the pixel test catches lines
            ' that fractions and superscripts widen beyond their ji count.
            If ji >= su * 2 Or org > 27 * su Then  'ji：文字数      １行に2問  org>27＊su(su＝2)は指数を含めた一行の計算のため
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then '次の文字が読点なら
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + org, yy) ' 先に読点だけ描画
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                ichi = org
                ji = 0
                yy = yy + tate
                org = 0
            End If
            st = st.Remove(0, 1)
        Next i
    End Sub
    ''' <summary>
    ''' Variant of gyou2 that draws on g3 (img3) for the answer sheet built in Form73_Load. It adds
    ''' wider m and w, "&amp;text&amp;" for a square root with overline, "¢text¢" for text under an
    ''' arc, "Æ" for ±, and fractions whose numerator may hold √ and Æ and whose denominator letters
    ''' are italic.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        '一行に23つまで

        '1行で使用
        Dim tate As Integer = 40
        Dim org As Integer
        Dim ji As Integer
        Dim ichi As Integer, SsS As Integer
        yy = 12 + yy
        org = 0
        ji = 0
        For i = 1 To st.Length ' 文字分繰り返し
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then  '数式が１文字の時
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + org, yy - 6)
                ' m and w advance 22 px instead of 15.
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then 'm,wは広い
                    org = org + 22
                Else
                    org = org + 15
                End If
                ji += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + org + 3, yy)
                org = org + 12
                ji += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Same marker extraction as "@", then a √ sign with the radicand 19 px to its
                ' right.
                st = st.Remove(0, 1) & "   "
                Dim k, la As Integer
                Dim ss, tt As String
                k = st.IndexOf("&")
                ss = Strings.Left(st, k)
                tt = ""
                For ii = 1 To ss.Length + 2
                    tt += " "
                Next
                st = st.Remove(0, k) + tt
                g3.DrawString("√", fnt, Brushes.Black, xx + org + 3, yy)
                g3.DrawString(ss, fnt, Brushes.Black, xx + org + 3 + 19, yy)
                ' org moves 16 px per radicand character plus 24 for the sign, and the overline
                ' spans back ss.Length*16 from the new org at yy + 1; for "&12&" org grows by 56
                ' and the line covers the last 32 px.
                org = org + ss.Length * 16 + 24
                ji += ss.Length + 1
                g3.DrawLine(pen1b, xx + org - ss.Length * 16, yy + 1, xx + org, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                Dim k, la As Integer
                Dim ss, tt As String
                k = st.IndexOf("@")
                ss = Strings.Left(st, k)
                tt = ""
                For ii = 1 To ss.Length + 2
                    tt += " "
                Next
                st = st.Remove(0, k) + tt
                g3.DrawString(ss, fnt, Brushes.Black, xx + org + 3, yy)
                org = org + ss.Length * 16
                ji += ss.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                Dim k, la As Integer
                Dim ss, tt As String
                k = st.IndexOf("¢")
                ss = Strings.Left(st, k)
                tt = ""
                For ii = 1 To ss.Length + 2
                    tt += " "
                Next
                st = st.Remove(0, k) + tt
                g3.DrawString(ss, fnt, Brushes.Black, xx + org + 3, yy)
                org = org + ss.Length * 16
                ji += ss.Length
                ' Arc of a 24 by 10 ellipse from 185° sweeping 170°, the upper half since GDI+
                ' angles run clockwise from the x-axis; for a two-character run it spans from the
                ' new org minus 24 to the new org.
                g3.DrawArc(pen1b, xx + org - ss.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + org + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + org + 3, yy + 8)
                org = org + 17
                ji += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + org + 3, yy)
                org = org + 12
                ji += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & " "
                Dim k, la, lb, aaa, ii, Ha, Hb, Hc, Hd As Integer
                Dim ss, tt As String
                k = st.IndexOf("/")
                ss = Strings.Left(st, k)
                st = st.Remove(0, k + 1) + "   　  "
                k = st.IndexOf("#")
                tt = Strings.Left(st, k)
                st = st.Remove(0, k) + "    　 " + Space(ss.Length + tt.Length)

                If ss = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + org, yy)
                    org = org + 15
                    ji += 1
                ElseIf tt = "1" Then
                    g3.DrawString(ss, fnt, Brushes.Black, xx + org, yy)
                    org = org + ss.Length * 15
                    ji += ss.ToString.Length
                Else
                    If ss.ToString.Length < tt.ToString.Length Then
                        la = (tt.ToString.Length - ss.ToString.Length) * 7
                        ' A lone "x" numerator uses the italic font raised 5 px.
                        If ss = "x" Then
                            g3.DrawString(ss.ToString, fntcc, Brushes.Black, xx + org + 5 + la, yy - 12 - 5)
                        Else
                            g3.DrawString(ss.ToString, fnt, Brushes.Black, xx + org + 5 + la, yy - 12)
                        End If
                        ' Denominator characters sit 15 px apart; letters a to z in italic raised
                        ' 5 px.
                        For ii = 0 To tt.Length - 1
                            If tt.Substring(ii, 1) >= "a" And tt.Substring(ii, 1) <= "z" Then
                                g3.DrawString(tt.Substring(ii, 1), fntcc, Brushes.Black, xx + org + 5 + 15 * ii, 23 + yy - 12 - 5)
                            Else
                                g3.DrawString(tt.Substring(ii, 1), fnt, Brushes.Black, xx + org + 5 + 15 * ii, 23 + yy - 12)
                            End If
                        Next
                        '分母の字数＊１３ピクセル＋５ピクセル
                        SsS = tt.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + org + 5, 25 + yy - 12, xx + org + SsS + 7, 25 + yy - 12)
                        org = org + SsS + 7 + 5
                        ji += tt.ToString.Length + 1
                    Else
                        la = (ss.ToString.Length - tt.ToString.Length) * 7
                        ' lb is the running x for numerator characters. Ha turns 6 once a √ is
                        ' seen, widening the bar and advance by 6 px, and aaa shifts the
                        ' denominator 2 px right. Hb is where the root's overline starts, and Hd
                        ' is set by a later + or -.
                        lb = xx + org + 5
                        Ha = 0
                        Hb = 0
                        Hc = 0
                        aaa = 0
                        Hd = 0
                        For ii = 0 To ss.Length - 1
                            ' √ advances 17 px and starts the overline 20 px past its own x.
                            If ss.Substring(ii, 1) = "√" Then '√プラス５
                                g3.DrawString("√", fnt, Brushes.Black, lb, yy - 12)
                                Hb = lb + 15 + 5
                                lb = lb + 15 + 2
                                Ha = 6
                                aaa = 2
                            ElseIf ss.Substring(ii, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, lb, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, lb, yy - 4)
                                lb = lb + 14

                            Else
                                g3.DrawString(ss.Substring(ii, 1), fnt, Brushes.Black, lb, yy - 12)
                                lb = lb + 14
                            End If
                            ' A + or - after a root ends the radicand: lb has already moved 14 px
                            ' past the sign, so Hd lands 5 px past the sign's start.
                            If Ha = 6 Then
                                If ss.Substring(ii, 1) = "+" Or ss.Substring(ii, 1) = "-" Then
                                    Hd = lb + 5 - 14
                                End If
                            End If
                        Next
                        ' The overline runs from Hb to Hd when a sign followed the root, otherwise
                        ' to Hc, the numerator end plus 5 px. For "√3+1" from lb = L: Hb = L+20,
                        ' the + sits at L+31 so Hd = L+36, Hc = L+64, and the line covers only the
                        ' 3.
                        If Ha = 6 Then
                            Hc = lb + 5 '2014/11/14より手前に移動　ルート位置
                            If Hc > Hd And Hd > 0 Then
                                g3.DrawLine(pen1b, Hb, yy - 11, Hd, yy - 11) 'ルート位置
                            Else
                                g3.DrawLine(pen1b, Hb, yy - 11, Hc, yy - 11) 'ルート位置
                            End If
                        End If
                        For ii = 0 To tt.Length - 1
                            If tt.Substring(ii, 1) >= "a" And tt.Substring(ii, 1) <= "z" Then
                                g3.DrawString(tt.Substring(ii, 1), fntcc, Brushes.Black, xx + org + 5 + la + aaa + 15 * ii, 23 + yy - 12 - 5)
                            Else
                                g3.DrawString(tt.Substring(ii, 1), fnt, Brushes.Black, xx + org + 5 + la + aaa + 15 * ii, 23 + yy - 12)
                            End If
                        Next
                        '分子の字数＊１３ピクセル＋５ピクセル
                        SsS = ss.ToString.Length * 13 + 5
                        ' Bar length is 13 px per numerator character plus 5 plus Ha; ji grows by
                        ' the numerator length plus 1.
                        g3.DrawLine(pen1b, xx + org + 5, 25 + yy - 12, xx + org + SsS + 7 + Ha, 25 + yy - 12)
                        org = org + SsS + 7 + 5 + Ha
                        ji += ss.ToString.Length + 1
                    End If
                End If
            Else
                ' Half-width advance here is 14 px; full-width is 28, except "°", which moves only
                ' 12 px.
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + org, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then '半角は１つ，全角は２つです。
                    org = org + 14
                    ji += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        org = org + 12
                    Else
                        org = org + 28
                    End If
                    ji += 2
                End If
            End If
            'ji >= su ， １行に問１つが４つ
            'ji >= su * 2 ， １行に問1つが2つ
            If ji >= su * 2 Or org > 27 * su Then  'ji：文字数      １行に23つ
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then '次の文字が読点なら
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + org, yy) ' 先に読点だけ描画
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                ichi = org
                ji = 0
                yy = yy + tate
                org = 0
            End If
            st = st.Remove(0, 1)
        Next i
    End Sub
    Dim kotacan1 As New Bitmap(600, 600) ' 問題のカンバス
    Dim kotacan2 As New Bitmap(600, 600) ' 問題のカンバス
    Dim kotacan3 As New Bitmap(600, 600) ' 問題のカンバス
    Dim kotacan4 As New Bitmap(600, 600) ' 問題のカンバス
    Dim kotacan5 As New Bitmap(600, 600) ' 問題のカンバス
    Dim kotacan6 As New Bitmap(600, 600) ' 問題のカンバス
    Dim g4can1 As New Bitmap(600, 50) ' 問題の１行のカンバス
    Dim g4can2 As New Bitmap(600, 50) ' 問題の１行のカンバス
    Dim g4can3 As New Bitmap(600, 50) ' 問題の１行のカンバス
    Dim g4can4 As New Bitmap(600, 50) ' 問題の１行のカンバス
    Dim g4can5 As New Bitmap(600, 50) ' 問題の１行のカンバス
    Dim g4can6 As New Bitmap(600, 50) ' 問題の１行のカンバス
    ''' <summary>
    ''' 800 by 1600 image shown in PictureBox1; g draws on it, and gyou and gyou2 write here.
    ''' </summary>
    Dim img As New Bitmap(800, 1600) '答えカンバス
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(100, 100) 'i単大,小,均一の答え
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' 1000 by 1600 full-size canvas that gyou23 writes on through g3 before it is scaled into img.
    ''' </summary>
    Dim img3 As New Bitmap(1000, 1600) '文字カンバス
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim fntc As New Font("Times New Roman", 26) '指数のフォント
    ''' <summary>
    ''' Italic font for single-letter variables.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic) '指数のフォント
    Dim fnt As New Font("ＭＳ 明朝", 20) '文字のフォント
    ''' <summary>
    ''' Small font for superscripts 2 and 3.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12) '指数のフォント
    ''' <summary>
    ''' Draws fraction bars, root overlines and arcs.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1) '細い線
    Dim pen2b As New Pen(Color.Black, 2) '普通の線
    ''' <summary>
    ''' Indexed 1 to 30 as copied from Form71; index 0 is not filled and only 1 to 20 are drawn.
    ''' </summary>
    Private monkotas(30) As String

    ''' <summary>
    ''' Copies the answer strings, clears img3 to white, then lays them out in rows from y 20
    ''' stepping 60 px, labelled "１．" to "６．" at x 0. Rows 1 to 4 hold four items at x 50, 270, 490
    ''' and 710; rows 5 and 6 hold two at 50 and 490.
    ''' </summary>
    Private Sub Form73_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim tate As Integer '縦の座標
        '問題の文字列を取得
        For i = 1 To 30
            ' Form71's array has to be filled before this form loads.
            monkotas(i) = Form71.monkotas(i)
        Next i
        '答え
        g3.FillRectangle(Brushes.White, 0, 0, img3.Width, img3.Height)
        tate = 20
        g3.DrawString("１．", fnt, Brushes.Black, 0, tate)
        ' gyou23 adds 12 to the y passed, so tate - 13 puts each item's top 1 px above its row
        ' label.
        gyou23(50, tate - 13, "(1) " + monkotas(1), 15)
        gyou23(270, tate - 13, "(2) " + monkotas(2), 15)
        gyou23(490, tate - 13, "(3) " + monkotas(3), 15)
        gyou23(710, tate - 13, "(4) " + monkotas(4), 15)
        tate = tate + 60
        g3.DrawString("２．", fnt, Brushes.Black, 0, tate)
        gyou23(50, tate - 13, "(1) " + monkotas(5), 15)
        gyou23(270, tate - 13, "(2) " + monkotas(6), 15)
        gyou23(490, tate - 13, "(3) " + monkotas(7), 15)
        gyou23(710, tate - 13, "(4) " + monkotas(8), 15)
        tate = tate + 60
        g3.DrawString("３．", fnt, Brushes.Black, 0, tate)
        gyou23(50, tate - 13, "(1) " + monkotas(9), 15)
        gyou23(270, tate - 13, "(2) " + monkotas(10), 15)
        gyou23(490, tate - 13, "(3) " + monkotas(11), 15)
        gyou23(710, tate - 13, "(4) " + monkotas(12), 15)
        tate = tate + 60
        g3.DrawString("４．", fnt, Brushes.Black, 0, tate)
        gyou23(50, tate - 13, "(1) " + monkotas(13), 15)
        gyou23(270, tate - 13, "(2) " + monkotas(14), 15)
        gyou23(490, tate - 13, "(3) " + monkotas(15), 15)
        gyou23(710, tate - 13, "(4) " + monkotas(16), 15)
        tate = tate + 60
        g3.DrawString("５．", fnt, Brushes.Black, 0, tate)
        gyou23(50, tate - 13, "(1) " + monkotas(17), 15)
        gyou23(490, tate - 13, "(2) " + monkotas(18), 15)
        tate = tate + 60
        g3.DrawString("６．", fnt, Brushes.Black, 0, tate)
        gyou23(50, tate - 13, "(1) " + monkotas(19), 15)
        gyou23(490, tate - 13, "(2) " + monkotas(20), 15)
        ' Scales the 1000 by 1600 canvas into 600 by 1200 on img, 0.6 across and 0.75 down, so the
        ' aspect ratio changes.
        g.DrawImage(img3, 0, 0, 600, 1200)
        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Offers to copy the picture to the clipboard; passing True to SetDataObject keeps the image
    ''' there after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult
        result = MessageBox.Show("クリックボードにコピーしますか？",
                                 "",
                                 MessageBoxButtons.YesNo,
                                 MessageBoxIcon.Asterisk)
        If result = DialogResult.Yes Then
            With PictureBox1
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                    MessageBox.Show("クリックボードにコピーしました。")
                End If
            End With
        End If
    End Sub
End Class
