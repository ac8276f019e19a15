''' <summary>
''' A form class that declares no fields, methods or handlers.
''' </summary>
Public Class frmText

End Class
