' Stand-in: the window that Form11's 放物線 button (Button9) shows. Its page is not in the sources
' and its caller uses only Show, so it is a plain Form.
Public Class Form12
    Inherits Form
End Class
