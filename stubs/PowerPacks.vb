' Stand-in for Microsoft.VisualBasic.PowerPacks, which can't be had here: the form only declares
' a ShapeContainer and a LineShape and calls no member of either, so the two types are empty.
Namespace Global.Microsoft.VisualBasic.PowerPacks
    Public Class ShapeContainer
    End Class

    Public Class LineShape
    End Class
End Namespace
