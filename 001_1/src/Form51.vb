' Stand-in: the unit form whose answers Form53 copies from Form51.monkotas. Its problem generator
' is not in the sources, so this holds only the answer array.
Public Class Form51
    Inherits Form

    Public monkotas(30) As String
End Class
