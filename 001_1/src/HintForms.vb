' Stand-ins: the hint windows that the ヒント buttons of Form11 (Form14 to Form16), Form71 (Form74 to
' Form76), Form81 (Form84 to Form86 and Form54) and Form91 (Form94 to Form96) open. Their pages are
' not in the sources, and their callers use only Show and Close, so each is a plain Form.
Public Class Form14
    Inherits Form
End Class

Public Class Form15
    Inherits Form
End Class

Public Class Form16
    Inherits Form
End Class

Public Class Form74
    Inherits Form
End Class

Public Class Form75
    Inherits Form
End Class

Public Class Form76
    Inherits Form
End Class

Public Class Form84
    Inherits Form
End Class

Public Class Form85
    Inherits Form
End Class

Public Class Form86
    Inherits Form
End Class

Public Class Form54
    Inherits Form
End Class

Public Class Form94
    Inherits Form
End Class

Public Class Form95
    Inherits Form
End Class

Public Class Form96
    Inherits Form
End Class
