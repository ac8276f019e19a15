''' <summary>
''' Declares the frmText class, which adds no members in this body.
''' </summary>
Public Class frmText

End Class
