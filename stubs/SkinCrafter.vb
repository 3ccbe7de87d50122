' Stand-in for DMSoft.SkinCrafter, a commercial library that paints skins over other windows.
' It is not rebuilt: it keeps the skin file's name and paints nothing, so the window keeps its own look.
Namespace DMSoft
    Public Class SkinCrafter
        Public Property SkinFile As String
    End Class
End Namespace
