''' <summary>
''' Turns strings from Form91.monkotas into a worksheet picture, and lets the user print the form or
''' copy the picture. Form93_Load clears the canvases, lays the strings out as numbered items on the
''' large bitmap img3 through gyou23, then scales that into img and shows it in PictureBox1. The
''' gyou methods read a string one character at a time. They size each character by its Shift_JIS
''' byte count, wrap lines at a width limit, and turn inline markup such as fractions, superscripts,
''' ± signs, roots and arcs into drawing calls on the shared Graphics fields g, g2 or g3.
''' Button1_Click hides itself, repaints the form white, and has PrintForm screen-capture the client
''' area into memoryImage; PrintPage draws that image and PrintForm disposes it. The bitmaps,
''' Graphics objects, fonts and pens are made once per form instance and reused, so drawings pile up
''' until a canvas is filled white again.
''' </summary>
Public Class Form93
    ''' <summary>
    ''' Counts bytes under Shift_JIS, where half-width characters take one byte and full-width ones
    ''' take two; for a single character, a result equal to Length (1) marks it as half-width, e.g.
    ''' "A" gives 1 and "あ" gives 2.
    ''' </summary>
    Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length,
    ''' e.g. sRight("abc", 5) = "abc"; a negative iLength makes Substring throw.
    ''' </summary>
    Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length; a
    ''' negative iLength makes Substring throw.
    ''' </summary>
    Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function


    ''' <summary>
    ''' Holds the screen capture between CaptureControl and the PrintPage handler; PrintForm
    ''' disposes it after every print attempt, so it is only valid during one PrintForm call.
    ''' </summary>
    Private memoryImage As Bitmap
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
    ''' Canvas shown in PictureBox1; gyou and gyou2 draw on it directly through g, and Form93_Load
    ''' pastes the scaled img3 into it.
    ''' </summary>
    Dim img As New Bitmap(800, 1600)
    Dim g As Graphics = Graphics.FromImage(img)

    ''' <summary>
    ''' Small canvas that gyou22 draws on through g2; anything past 170 by 50 pixels is clipped.
    ''' </summary>
    Dim img2 As New Bitmap(170, 50)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' Large canvas for gyou23. Form93_Load draws it into img at 600 by 1200, which scales the
    ''' width by 0.6 and the height by 0.75.
    ''' </summary>
    Dim img3 As New Bitmap(1000, 1600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    ''' <summary>
    ''' fntcc (italic) is used for lowercase a–z, fnt for everything else, fntt for the small
    ''' superscript digits and fnti for £-marked text in gyou22.
    ''' </summary>
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    ''' <summary>
    ''' The array bounds give 28 slots, 0 to 27. Form93_Load declares a local array with the same
    ''' name, so what it fills is separate from this field.
    ''' </summary>
    Dim monkota(27) As Integer
    Dim monkotas(27) As String


    ''' <summary>
    ''' GDI block-transfer call used by CaptureControl to copy pixels from the window's device
    ''' context into the bitmap's.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32.dll" _
       (ByVal hdcDest As IntPtr, _
        ByVal nXDest As Integer, _
        ByVal nYDest As Integer, _
        ByVal nWidth As Integer, _
        ByVal nHeight As Integer, _
        ByVal hdcSrc As IntPtr, _
        ByVal nXSrc As Integer, _
        ByVal nYSrc As Integer, _
        ByVal dwRop As Integer) As Boolean

    ''' <summary>
    ''' Raster operation that copies source pixels to the destination unchanged.
    ''' </summary>
    Const SRCCOPY As Integer = &HCC0020

    ''' <summary>
    ''' The capture is taken before the dialog opens, so it shows the form as it looked when the
    ''' button was clicked, not as it looks after the dialog closes.
    ''' </summary>
    Sub PrintForm(ByVal frm As Form)
        '現在のフォームのイメージを取得
        memoryImage = CaptureControl(frm)

        Dim pd As New System.Drawing.Printing.PrintDocument()
        '印刷の時にイベントを発生させる
        AddHandler pd.PrintPage, AddressOf PrintDocument1_PrintPage

        '印刷ダイアログを作成する
        Dim dlg As New System.Windows.Forms.PrintDialog()
        dlg.Document = pd
        ' Print raises PrintPage before it returns, so memoryImage is still alive when the handler
        ' draws it; the Finally block then frees it even if the user cancels or printing throws.
        Try
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                '印刷する
                pd.Print()
            End If
        Finally
            'リソースを解放する
            memoryImage.Dispose()
            dlg.Dispose()
            pd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new bitmap the size of the client area, holding the pixels currently on screen
    ''' there; the caller owns and must dispose it. The control has to be painted first, or stale or
    ''' overlapping pixels are copied.
    ''' </summary>
    Function CaptureControl(ByVal ctrl As Control) As Bitmap
        'コントロールのGraphicsオブジェクトを作成する
        Dim ctrlG As Graphics = ctrl.CreateGraphics()
        '描画先とするImageオブジェクトを作成する
        Dim canvas As New Bitmap( _
            ctrl.ClientRectangle.Width, _
            ctrl.ClientRectangle.Height, ctrlG)
        'ImageオブジェクトのGraphicsオブジェクトを作成する
        Dim g As Graphics = Graphics.FromImage(canvas)
        'コントロールを描画する
        Dim dc1 As IntPtr = ctrlG.GetHdc()
        Dim dc2 As IntPtr = g.GetHdc()
        ' Both device contexts must be taken with GetHdc and released before either Graphics
        ' object is used again or disposed.
        BitBlt(dc2, 0, 0, canvas.Width, canvas.Height, dc1, 0, 0, SRCCOPY)
        ctrlG.ReleaseHdc(dc1)
        g.ReleaseHdc(dc2)

        'リソースを解放する
        g.Dispose()
        ctrlG.Dispose()

        Return canvas
    End Function

    ''' <summary>
    ''' Draws the captured form 75 units in from the top-left of the printed page, at its captured
    ''' size, on a single page.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '取得したイメージを印刷する
        e.Graphics.DrawImage(memoryImage, 75, 75)
    End Sub

    ''' <summary>
    ''' The button is hidden and the background made white before capture so that neither appears in
    ''' the printout; both are restored afterwards.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Button1.Hide()
        Me.BackColor = Color.White
        ' Refresh repaints at once, so the BitBlt in CaptureControl copies the white, buttonless
        ' form rather than the previous frame.
        Me.Refresh()
        PrintForm(Me)
        Me.BackColor = SystemColors.Control
        Me.Button1.Show()
    End Sub

    ''' <summary>
    ''' Draws st on img from (0, 0) with 40-pixel line spacing. kug is the pen x and moji counts
    ''' half-width units, where full-width counts 2. A line breaks once moji exceeds su*2, e.g. su =
    ''' 5 breaks after the 11th unit.
    ''' </summary>
    Sub gyou(ByVal st As String, ByVal su As Integer)
        Dim x As Integer = 40
        Dim y As Integer = 0
        Dim kug As Integer = 0
        Dim moji As Integer = 0
        Dim moji2have As Integer

        '全角は39まで       

        '式も文字数扱い
        Dim nagasa As Integer = st.Length

        '切り上げて全部繰り返す
        Dim i As Integer
        ' The loop runs once per original character and each pass removes one leading character,
        ' so st must never run empty early; branches that remove extra characters pad st with
        ' spaces to keep this count.
        For i = 1 To nagasa
            ' Lowercase letters use the italic font raised 6 pixels and advance 15; this is a
            ' plain string comparison, so only characters between "a" and "z" qualify.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, kug, y - 6)
                kug = kug + 15
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                '上付き数字
                '座標をずらすだけ
                g.DrawString("2", fntt, Brushes.Black, kug + 3, y)
                kug = kug + 12
                moji = moji + 1
            Else
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, kug, y)
                ' If (Shift_JISで) 2バイトの場合は１。 1バイトの場合は２文字数扱い。
                If (Strings.Left(st, 1)).Length = LenB(Strings.Left(st, 1)) Then
                    kug = kug + 15
                    moji = moji + 1
                Else
                    kug = kug + 28
                    moji = moji + 2
                End If
            End If

            ' When the break falls just before a full stop or comma, that mark is hung at the end
            ' of the current line so that no line starts with it.
            If moji > su * 2 Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, kug, y)
                    ' One extra character is consumed here, so a space is appended first to keep
                    ' the fixed loop count from removing past the end. For "X。Y", st goes to "。Y "
                    ' here and to "Y " after the Remove below.
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                moji2have = kug
                moji = 0
                y = y + x
                kug = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
    ''' <summary>
    ''' Same layout as gyou, with more markup, drawn on img from (xx, yy + 12). A line breaks when
    ''' moji reaches su*2 or kug passes 27*su pixels. Markup pairs must be closed: a missing closing
    ''' "@" or "#", or a missing "/", makes IndexOf return -1 and Strings.Left throw.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x As Integer = 40
        ' The 12-pixel shift leaves room above the baseline so that a fraction's numerator at yy -
        ' 12 sits at the caller's y.
        yy = 12 + yy
        Dim kug As Integer = 0
        Dim moji As Integer = 0
        Dim moji2have As Integer

        '全角は39まで       

        '式も文字数扱い
        Dim nagasa As Integer = st.Length

        '切り上げて全部繰り返す
        Dim i As Integer
        For i = 1 To nagasa
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + kug, yy - 6)
                kug = kug + 15
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                '上付き数字
                '座標をずらすだけ
                g.DrawString("3", fntt, Brushes.Black, xx + kug + 3, yy)
                kug = kug + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "@" Then
                ' "@text@" draws text as one string. For "@ab@c": st becomes "ab@c   ", tura = 2,
                ' tur = "ab", the padding is 4 spaces, st becomes "@c       ", and the shared
                ' Remove at the end of the loop drops the closing "@".
                st = st.Remove(0, 1) & "   "
                Dim tura As Integer = st.IndexOf("@")
                Dim tur As String = Strings.Left(st, tura)
                Dim tur2 As String = ""
                Dim iu As Integer
                ' The segment uses tur.Length + 2 characters in a single pass, so this many spaces
                ' plus the three above are appended to keep later passes from running out of
                ' characters.
                For iu = 1 To tur.Length + 2
                    tur2 &= " "
                Next
                st = st.Remove(0, tura) & tur2
                g.DrawString(tur, fnt, Brushes.Black, xx + kug + 3, yy)
                kug = kug + tur.Length * 16
                moji = moji + tur.Length
            ElseIf Strings.Left(st, 1) = "&" Then
                ' "&" draws a plus over a minus to form a ± sign, advancing 17 pixels and 1 unit.
                g.DrawString("+", fnt, Brushes.Black, xx + kug + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + kug + 3, yy + 8)
                kug = kug + 17
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                '上付き数字
                '座標をずらすだけ
                g.DrawString("2", fntt, Brushes.Black, xx + kug + 3, yy)
                kug = kug + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' "#num/den#" draws a fraction. For "#12/345#": tur = "12", tur2 = "345", and st
                ' is padded so the shared Remove at the end of the loop drops the closing "#".
                st = st.Remove(0, 1) & " "
                Dim tura As Integer = st.IndexOf("/")
                Dim tur As String = Strings.Left(st, tura)
                st = st.Remove(0, tura + 1) & "   　  "
                tura = st.IndexOf("#")
                Dim tur2 As String = Strings.Left(st, tura)
                st = st.Remove(0, tura) & "    　 " & Space(tur.Length + tur2.Length)
                Dim syaku As Integer
                ' A numerator of "0" draws just 0, and a denominator of "1" draws the numerator as
                ' a whole number; both skip the fraction bar.
                If tur = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + kug, yy)
                    kug = kug + 15
                    moji = moji + 1
                ElseIf tur2 = "1" Then
                    g.DrawString(tur, fnt, Brushes.Black, xx + kug, yy)
                    kug = kug + tur.Length * 15
                    moji = moji + tur.ToString.Length
                ElseIf tur.ToString.Length < tur2.ToString.Length Then
                    ' The shorter part is centred by 7 pixels per extra character. For "12" over
                    ' "345": syaku = 7, the bar is 3*13 + 5 = 44 pixels long, kug grows by 56 and
                    ' moji by 4.
                    syaku = (tur2.ToString.Length - tur.ToString.Length) * 7
                    g.DrawString(tur.ToString, fnt, Brushes.Black, xx + kug + 5 + syaku, yy - 12)
                    g.DrawString(tur2.ToString, fnt, Brushes.Black, xx + kug + 5, 23 + yy - 12)
                    Dim lengthz As Integer = tur2.ToString.Length * 13 + 5
                    ' The bar sits at yy + 13, between the numerator at yy - 12 and the
                    ' denominator at yy + 11.
                    g.DrawLine(pen1b, xx + kug + 5, 25 + yy - 12, xx + kug + lengthz + 7, 25 + yy - 12)
                    kug = kug + lengthz + 7 + 5
                    moji = moji + tur2.ToString.Length + 1
                Else
                    syaku = (tur.ToString.Length - tur2.ToString.Length) * 7
                    g.DrawString(tur.ToString, fnt, Brushes.Black, xx + kug + 5, yy - 12)
                    g.DrawString(tur2.ToString, fnt, Brushes.Black, xx + kug + 5 + syaku, 23 + yy - 12)
                    Dim lengthz As Integer = tur.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + kug + 5, 25 + yy - 12, xx + kug + lengthz + 7, 25 + yy - 12)
                    kug = kug + lengthz + 7 + 5
                    moji = moji + tur.ToString.Length + 1
                End If
            Else
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + kug, yy)
                ' If (Shift_JISで) 2バイトの場合は１。 1バイトの場合は２文字数扱い。
                If (Strings.Left(st, 1)).Length = LenB(Strings.Left(st, 1)) Then
                    kug = kug + 15
                    moji = moji + 1
                Else
                    kug = kug + 28
                    moji = moji + 2
                End If
            End If

            ' Breaking on either the unit count or the pixel width keeps wide runs such as
            ' fractions from overflowing when their unit count stays low.
            If moji >= su * 2 Or kug > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + kug, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                moji2have = kug
                moji = 0
                yy = yy + x
                kug = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
    ''' <summary>
    ''' Does the same as gyou2, with the same markup, offsets and wrap rule, but draws on img3
    ''' through g3; Form93_Load relies on it.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x As Integer = 40
        yy = 12 + yy
        Dim kug As Integer = 0
        Dim moji As Integer = 0
        Dim moji2have As Integer

        '全角は39まで       

        '式も文字数扱い
        Dim nagasa As Integer = st.Length

        '切り上げて全部繰り返す
        Dim i As Integer
        For i = 1 To nagasa
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + kug, yy - 6)
                kug = kug + 15
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                '上付き数字
                '座標をずらすだけ
                g3.DrawString("3", fntt, Brushes.Black, xx + kug + 3, yy)
                kug = kug + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                Dim tura As Integer = st.IndexOf("@")
                Dim tur As String = Strings.Left(st, tura)
                Dim tur2 As String = ""
                Dim iu As Integer
                For iu = 1 To tur.Length + 2
                    tur2 &= " "
                Next
                st = st.Remove(0, tura) & tur2
                g3.DrawString(tur, fnt, Brushes.Black, xx + kug + 3, yy)
                kug = kug + tur.Length * 16
                moji = moji + tur.Length
            ElseIf Strings.Left(st, 1) = "&" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + kug + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + kug + 3, yy + 8)
                kug = kug + 17
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                '上付き数字
                '座標をずらすだけ
                g3.DrawString("2", fntt, Brushes.Black, xx + kug + 3, yy)
                kug = kug + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & " "
                Dim tura As Integer = st.IndexOf("/")
                Dim tur As String = Strings.Left(st, tura)
                st = st.Remove(0, tura + 1) & "   　  "
                tura = st.IndexOf("#")
                Dim tur2 As String = Strings.Left(st, tura)
                st = st.Remove(0, tura) & "    　 " & Space(tur.Length + tur2.Length)
                Dim syaku As Integer
                If tur = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + kug, yy)
                    kug = kug + 15
                    moji = moji + 1
                ElseIf tur2 = "1" Then
                    g3.DrawString(tur, fnt, Brushes.Black, xx + kug, yy)
                    kug = kug + tur.Length * 15
                    moji = moji + tur.ToString.Length
                ElseIf tur.ToString.Length < tur2.ToString.Length Then
                    syaku = (tur2.ToString.Length - tur.ToString.Length) * 7
                    g3.DrawString(tur.ToString, fnt, Brushes.Black, xx + kug + 5 + syaku, yy - 12)
                    g3.DrawString(tur2.ToString, fnt, Brushes.Black, xx + kug + 5, 23 + yy - 12)
                    Dim lengthz As Integer = tur2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + kug + 5, 25 + yy - 12, xx + kug + lengthz + 7, 25 + yy - 12)
                    kug = kug + lengthz + 7 + 5
                    moji = moji + tur2.ToString.Length + 1
                Else
                    syaku = (tur.ToString.Length - tur2.ToString.Length) * 7
                    g3.DrawString(tur.ToString, fnt, Brushes.Black, xx + kug + 5, yy - 12)
                    g3.DrawString(tur2.ToString, fnt, Brushes.Black, xx + kug + 5 + syaku, 23 + yy - 12)
                    Dim lengthz As Integer = tur.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + kug + 5, 25 + yy - 12, xx + kug + lengthz + 7, 25 + yy - 12)
                    kug = kug + lengthz + 7 + 5
                    moji = moji + tur.ToString.Length + 1
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + kug, yy)
                ' If (Shift_JISで) 2バイトの場合は１。 1バイトの場合は２文字数扱い。
                If (Strings.Left(st, 1)).Length = LenB(Strings.Left(st, 1)) Then
                    kug = kug + 15
                    moji = moji + 1
                Else
                    kug = kug + 28
                    moji = moji + 2
                End If
            End If

            If moji >= su * 2 Or kug > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + kug, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                moji2have = kug
                moji = 0
                yy = yy + x
                kug = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
    ''' <summary>
    ''' Variant of gyou2 that draws on img2 through g2. Here "&amp;" marks a square root, "Æ" is the
    ''' ± sign, "¢" puts an arc over text, "£" sets text in italics, and fractions can hold roots in
    ''' the numerator.
    ''' </summary>
    Sub gyou22(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x As Integer = 40
        yy = 12 + yy
        Dim kug As Integer = 0
        Dim moji As Integer = 0
        Dim moji2have As Integer

        '全角は39まで       

        '式も文字数扱い
        Dim nagasa As Integer = st.Length

        '切り上げて全部繰り返す
        Dim i As Integer
        For i = 1 To nagasa
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g2.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + kug, yy - 6)
                ' m and w are wider in the italic font, so they advance 22 pixels instead of 15.
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    kug = kug + 22
                Else
                    kug = kug + 15
                End If
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                '上付き数字
                '座標をずらすだけ
                g2.DrawString("3", fntt, Brushes.Black, xx + kug + 3, yy)
                kug = kug + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' "&text&" draws √ and then text 19 pixels to its right. For "ab": kug grows by
                ' 2*16 + 24 = 56, and the overline runs over the last 32 pixels just advanced.
                st = st.Remove(0, 1) & "   "
                Dim tura As Integer = st.IndexOf("&")
                Dim tur As String = Strings.Left(st, tura)
                Dim tur2 As String = ""
                Dim iu As Integer
                For iu = 1 To tur.Length + 2
                    tur2 &= " "
                Next
                st = st.Remove(0, tura) & tur2
                g2.DrawString("√", fnt, Brushes.Black, xx + kug + 3, yy)
                g2.DrawString(tur, fnt, Brushes.Black, xx + kug + 3 + 19, yy)
                kug = kug + tur.Length * 16 + 24
                moji = moji + tur.Length + 1
                g2.DrawLine(pen1b, xx + kug - tur.Length * 16, yy + 1, xx + kug, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                Dim tura As Integer = st.IndexOf("@")
                Dim tur As String = Strings.Left(st, tura)
                Dim tur2 As String = ""
                Dim iu As Integer
                For iu = 1 To tur.Length + 2
                    tur2 &= " "
                Next
                st = st.Remove(0, tura) & tur2
                g2.DrawString(tur, fnt, Brushes.Black, xx + kug + 3, yy)
                kug = kug + tur.Length * 16
                moji = moji + tur.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                Dim tura As Integer = st.IndexOf("¢")
                Dim tur As String = Strings.Left(st, tura)
                Dim tur2 As String = ""
                Dim iu As Integer
                For iu = 1 To tur.Length + 2
                    tur2 &= " "
                Next
                st = st.Remove(0, tura) & tur2
                g2.DrawString(tur, fnt, Brushes.Black, xx + kug + 3, yy)
                kug = kug + tur.Length * 16
                moji = moji + tur.Length
                If tur.Length = 2 Then
                    ' For two characters a 24-pixel-wide arc is centred over the text; any other
                    ' length gets a fixed 40-pixel arc.
                    g2.DrawArc(pen1b, xx + kug - tur.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                Else
                    g2.DrawArc(pen1b, xx + kug - tur.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                End If
            ElseIf Strings.Left(st, 1) = "£" Then
                ' "£text£" is drawn in the italic fnti; its width depends on how many of its
                ' characters are full-width.
                st = st.Remove(0, 1) & "   "
                Dim tura As Integer = st.IndexOf("£")
                Dim tur As String = Strings.Left(st, tura)
                Dim tur2 As String = ""
                Dim iu As Integer
                For iu = 1 To tur.Length + 2
                    tur2 &= " "
                Next
                st = st.Remove(0, tura) & tur2
                g2.DrawString(tur, fnti, Brushes.Black, xx + kug + 3, yy)
                If tur.Length = LenB(tur) Then
                    kug = kug + tur.Length * 14
                    moji = moji + tur.Length
                Else
                    ' LenB - Length counts the full-width characters, f, and the rest, h, are
                    ' half-width. For "aあ": f = 1, h = 1, kug grows by 32 + 14 = 46, and moji
                    ' grows by f + h/2, which CInt rounds half to even.
                    kug = kug + (LenB(tur) - tur.Length) * 32 + (tur.Length - (LenB(tur) - tur.Length)) * 14
                    moji = CInt(moji + (LenB(tur) - tur.Length) + (tur.Length - (LenB(tur) - tur.Length)) / 2)
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g2.DrawString("+", fnt, Brushes.Black, xx + kug + 3, yy - 2)
                g2.DrawString("-", fnt, Brushes.Black, xx + kug + 3, yy + 8)
                kug = kug + 17
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                '上付き数字
                '座標をずらすだけ
                g2.DrawString("2", fntt, Brushes.Black, xx + kug + 3, yy)
                kug = kug + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & " "
                Dim tura As Integer = st.IndexOf("/")
                Dim tur As String = Strings.Left(st, tura)
                st = st.Remove(0, tura + 1) & "   　  "
                tura = st.IndexOf("#")
                Dim tur2 As String = Strings.Left(st, tura)
                st = st.Remove(0, tura) & "    　 " & Space(tur.Length + tur2.Length)
                Dim syaku As Integer
                If tur = "0" Then
                    g2.DrawString("0", fnt, Brushes.Black, xx + kug, yy)
                    kug = kug + 15
                    moji = moji + 1
                ElseIf tur2 = "1" Then
                    g2.DrawString(tur, fnt, Brushes.Black, xx + kug, yy)
                    kug = kug + tur.Length * 15
                    moji = moji + tur.ToString.Length
                ElseIf tur.ToString.Length < tur2.ToString.Length Then
                    syaku = (tur2.ToString.Length - tur.ToString.Length) * 7
                    ' A numerator of "x" is lifted 5 more pixels to match the raised italic
                    ' lowercase letters.
                    If tur = "x" Then
                        g2.DrawString(tur.ToString, fnt, Brushes.Black, xx + kug + 5 + syaku, yy - 12 - 5)
                    Else
                        g2.DrawString(tur.ToString, fnt, Brushes.Black, xx + kug + 5 + syaku, yy - 12)
                    End If
                    g2.DrawString(tur2.ToString, fnt, Brushes.Black, xx + kug + 5, 23 + yy - 12)
                    Dim lengthz As Integer = tur2.ToString.Length * 13 + 5
                    g2.DrawLine(pen1b, xx + kug + 5, 25 + yy - 12, xx + kug + lengthz + 7, 25 + yy - 12)
                    kug = kug + lengthz + 7 + 5
                    moji = moji + tur2.ToString.Length + 1
                Else
                    syaku = (tur.ToString.Length - tur2.ToString.Length) * 7
                    '**********************************************************************************
                    '分数の上が、√a や、Æ＋−のとき、a.aa　aaa,　aaaa　みたいな２つに分ける必要がある
                    Dim xp As Integer = xx + kug + 5
                    ' These track a root inside the numerator: the start of its overline, the
                    ' extra bar width (6 once a root appears), the end of the overline, and a
                    ' 2-pixel shift for the denominator.
                    Dim heikaipenal As Integer = 0
                    Dim heikaipenal2 As Integer = 0
                    Dim pluspenal As Integer = 0
                    Dim pluspenal2 As Integer = 0
                    Dim pluspanal3 As Integer = 0
                    Dim ia As Integer
                    For ia = 0 To tur.Length - 1
                        If tur.Substring(ia, 1) = "√" Then
                            g2.DrawString("√", fnt, Brushes.Black, xp, yy - 12)
                            ' The overline starts 20 pixels after the root sign's x, past the
                            ' sign, while the next character sits only 17 pixels on.
                            heikaipenal = xp + 15 + 5
                            xp = xp + 15 + 2
                            heikaipenal2 = 6
                            pluspanal3 = 2
                        ElseIf tur.Substring(ia, 1) = "Æ" Then
                            g2.DrawString("+", fnt, Brushes.Black, xp, yy - 14)
                            g2.DrawString("-", fnt, Brushes.Black, xp, yy - 4)
                            xp = xp + 14
                        Else
                            g2.DrawString(tur.Substring(ia, 1), fnt, Brushes.Black, xp, yy - 12)
                            xp = xp + 14
                        End If
                        ' After a root, each "+" or "-" records the x just before that sign; xp
                        ' has already moved 14 past it, so xp + 5 - 14 is the sign's x + 5.
                        If heikaipenal2 = 6 Then
                            If tur.Substring(ia, 1) = "+" Or tur.Substring(ia, 1) = "-" Then
                                pluspenal2 = xp + 5 - 14
                            End If
                        End If
                    Next
                    ' The overline ends at the last + or - found after the root, so in "√3+1" only
                    ' the 3 is covered; with no such sign it runs to 5 pixels past the numerator.
                    If heikaipenal2 = 6 Then
                        pluspenal = xp + 5
                        If pluspenal > pluspenal2 And pluspenal2 > 0 Then
                            g2.DrawLine(pen1b, heikaipenal, yy - 11, pluspenal2, yy - 11)
                        Else
                            g2.DrawLine(pen1b, heikaipenal, yy - 11, pluspenal, yy - 11)
                        End If
                    End If
                    '**********************************************************************************
                    If tur2 = "x" Then
                        ' A denominator of "x" uses the italic font and is lifted 5 pixels,
                        ' shifted 2 more when the numerator holds a root.
                        g2.DrawString(tur2.ToString, fntcc, Brushes.Black, xx + kug + 5 + syaku + pluspanal3, 23 + yy - 12 - 5)
                    Else
                        g2.DrawString(tur2.ToString, fnt, Brushes.Black, xx + kug + 5 + syaku + pluspanal3, 23 + yy - 12)
                    End If
                    Dim lengthz As Integer = tur.ToString.Length * 13 + 5
                    ' When a root is present the bar is 6 pixels longer, and kug advances by the
                    ' same amount so the next character clears it.
                    g2.DrawLine(pen1b, xx + kug + 5, 25 + yy - 12, xx + kug + lengthz + 7 + heikaipenal2, 25 + yy - 12)
                    kug = kug + lengthz + 7 + 5 + heikaipenal2
                    moji = moji + tur.ToString.Length + 1
                End If

            Else
                g2.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + kug, yy)
                ' If (Shift_JISで) 2バイトの場合は１。 1バイトの場合は２文字数扱い。
                If (Strings.Left(st, 1)).Length = LenB(Strings.Left(st, 1)) Then
                    kug = kug + 14
                    moji = moji + 1
                Else
                    ' When the degree sign takes this two-byte branch, it still advances only 12
                    ' pixels while counting 2 units.
                    If Strings.Left(st, 1) = "°" Then
                        kug = kug + 12
                    Else
                        kug = kug + 28
                    End If
                    moji = moji + 2
                End If
            End If

            ' Same wrap rule as gyou2; with img2 only 50 pixels high, a second line at yy + 40
            ' mostly falls outside the bitmap.
            If moji >= su * 2 Or kug > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g2.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + kug, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                moji2have = kug
                moji = 0
                yy = yy + x
                kug = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub


    ''' <summary>
    ''' A local array of 16 slots is filled from Form91.monkotas indices 1 to 15, and slot 0 stays
    ''' empty. Any markup characters in those strings are interpreted by gyou23.
    ''' </summary>
    Private Sub Form93_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim monkota(15) As String
        Dim i As Integer
        For i = 1 To 15
            monkota(i) = Form91.monkotas(i)
        Next
        ' Both canvases are filled white before drawing, so repeated loads of this form instance
        ' don't layer old text.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        g3.FillRectangle(Brushes.White, 0, 0, img3.Width, img3.Height)

        Dim yc As Integer
        yc = 20
        g3.DrawString("１．", fnt, Brushes.Black, 0, yc)
        ' Item labels are drawn separately from their text so that wrapped lines of the text start
        ' at x = 90. With su = 32 a line breaks at 64 units or after 864 pixels, so text starting
        ' at 90 stays inside img3's 1000-pixel width.
        gyou23(50, yc, "(1)", 5)
        gyou23(90, yc, "　" & monkota(1), 32)

        gyou23(50, yc + 100, "(2)" & monkota(2), 32)

        gyou23(50, yc + 150, "(3) 時間 " & monkota(3) & "  距離 " & monkota(4), 30)

        yc = 250
        g3.DrawString("２．", fnt, Brushes.Black, 0, yc)
        gyou23(50, yc, "(1)", 5)
        gyou23(90, yc, "　" & monkota(5), 32)
        gyou23(50, yc + 130, "(2) 式 " & monkota(6) & "   時間 " & monkota(7), 30)

        yc = 450
        g3.DrawString("３．", fnt, Brushes.Black, 0, yc)
        gyou23(50, yc, "(1) 式 " & monkota(8), 15)
        gyou23(350, yc, "(2) 式 " & monkota(9) & "    " & monkota(10), 25)
        gyou23(50, yc + 50, "(3) 式 " & monkota(11), 15)

        ' The whole of img3 is scaled into the top 1200 pixels of img, and img then becomes the
        ' picture box image.
        g.DrawImage(img3, 0, 0, 600, 1200)
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Clicking the picture asks for confirmation and then puts the picture box image on the
    ''' clipboard.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
        "",
        MessageBoxButtons.YesNo,
        MessageBoxIcon.Information)
        If result = Windows.Forms.DialogResult.Yes Then

            With PictureBox1
                If Not (.Image Is Nothing) Then
                    ' The True argument keeps the data on the clipboard after this application
                    ' exits.
                    System.Windows.Forms.Clipboard.SetDataObject _
                    (.Image, True)
                    MessageBox.Show("クリックボードにコピーしました。")
                End If
            End With

        End If
    End Sub
End Class
