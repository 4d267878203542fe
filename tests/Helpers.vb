''' <summary>
''' What the tests share: the programs' default form instances, pixel counts and the parsing of the
''' answer strings that the unit forms write ("y=-#3/2#x+4", "x=-#5/2#").
''' </summary>
Module Helpers

    ReadOnly Property Forms As _1次関数.My.MyProject.MyForms
        Get
            Return _1次関数.My.MyProject.Forms
        End Get
    End Property

    ReadOnly Property GraphForms As グラフ.My.MyProject.MyForms
        Get
            Return グラフ.My.MyProject.Forms
        End Get
    End Property

    Function IsOpen(Of T As Form)() As Boolean
        Return Application.OpenForms.OfType(Of T)().Any(Function(f) f.Visible)
    End Function

    ''' <summary>Closes every open window, so the next use of a default instance makes a new form.</summary>
    Sub CloseAll()
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    Sub Click(f As Form, name As String)
        CType(f.Controls(name), Button).PerformClick()
    End Sub

    ''' <summary>The answers that an answer window copied into its private monkotas as it loaded.</summary>
    Function CopiedAnswers(answerWindow As Form) As String()
        Return CType(answerWindow.GetType().GetField("monkotas", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(answerWindow), String())
    End Function

    ''' <summary>Counts the dark pixels in the rectangle, looking at every step-th pixel.</summary>
    Function DarkPixels(img As Image, r As Rectangle, Optional stepSize As Integer = 1) As Integer
        Dim bmp = DirectCast(img, Bitmap)
        Dim n = 0
        For y = r.Top To r.Bottom - 1 Step stepSize
            For x = r.Left To r.Right - 1 Step stepSize
                Dim c = bmp.GetPixel(x, y)
                If c.A > 128 AndAlso c.GetBrightness() < 0.5 Then n += 1
            Next
        Next
        Return n
    End Function

    Function DarkPixels(img As Image) As Integer
        Return DarkPixels(img, New Rectangle(0, 0, img.Width, img.Height), 2)
    End Function

    ''' <summary>
    ''' A unit form's 問題 button n draws a new problem into PictureBox1, sets monnum to n and
    ''' fills the answer slots first to last.
    ''' </summary>
    Sub AssertProblem(f As Form, n As Integer, monnum As Func(Of Integer), monkotas As String(), first As Integer, last As Integer)
        f.Show()
        Dim pic = CType(f.Controls("PictureBox1"), PictureBox)
        pic.Image = Nothing
        Array.Clear(monkotas, 0, monkotas.Length)
        Click(f, "Button" & n)
        Assert.Equal(n, monnum())
        For i = first To last
            Assert.False(String.IsNullOrEmpty(monkotas(i)), "monkotas(" & i & ")")
        Next
        Assert.True(DarkPixels(pic.Image) > 500)
    End Sub

    ''' <summary>
    ''' On a new unit form 答え (Button7) leaves PictureBox3 blank; after problem n it draws the
    ''' answers into the visible part of the picture.
    ''' </summary>
    Sub AssertAnswers(newForm As Func(Of Form), n As Integer)
        CloseAll()
        Dim f = newForm()
        f.Show()
        Dim pic = CType(f.Controls("PictureBox3"), PictureBox)
        Click(f, "Button7")
        Dim area = New Rectangle(0, 0, Math.Min(pic.Image.Width, 275), Math.Min(pic.Image.Height, 100))
        Assert.Equal(0, DarkPixels(pic.Image, area))
        Click(f, "Button" & n)
        Click(f, "Button7")
        Assert.True(DarkPixels(pic.Image, area) > 100)
    End Sub

    ''' <summary>
    ''' 印刷 (Button8) puts every problem on the unit form's canvas, shows it in the sheet window and
    ''' opens the answer window, which draws the answers as it loads.
    ''' </summary>
    Sub AssertSheet(f As Form, canvas As Bitmap, sheet As Func(Of Form), answers As Func(Of Form), cells As Rectangle())
        f.Show()
        Click(f, "Button8")
        Dim s = sheet()
        Assert.True(s.Visible)
        Assert.Same(canvas, CType(s.Controls("PictureBox1"), PictureBox).Image)
        For Each r In cells
            Assert.True(DarkPixels(canvas, r, 3) > 100, r.ToString())
        Next
        Dim a = answers()
        Assert.True(a.Visible)
        Assert.True(DarkPixels(CType(a.Controls("PictureBox1"), PictureBox).Image) > 100)
    End Sub

    ''' <summary>A number as the forms write it: "7", "-3", "#5/2#" or "-#5/2#".</summary>
    Function Num(s As String) As Double
        s = s.Trim()
        Dim sign = 1.0
        If s.StartsWith("+") Then s = s.Substring(1)
        If s.StartsWith("-") Then sign = -1.0 : s = s.Substring(1)
        If s.StartsWith("#") Then
            Dim p = s.Trim("#"c).Split("/"c)
            Return sign * Double.Parse(p(0)) / Double.Parse(p(1))
        End If
        Return sign * Double.Parse(s)
    End Function

    ''' <summary>Slope and intercept of "y=ax+b" as the forms write it.</summary>
    Function Line(s As String) As Double()
        s = s.Replace(" ○", "").Replace("y=", "")
        Dim i = s.IndexOf("x")
        Dim a = s.Substring(0, i)
        Dim b = s.Substring(i + 1)
        Dim slope = If(a = "", 1.0, If(a = "-", -1.0, Num(a)))
        Return {slope, If(b = "", 0.0, Num(b))}
    End Function

End Module
