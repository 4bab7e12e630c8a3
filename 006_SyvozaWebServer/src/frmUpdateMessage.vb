''' <summary>
''' A form class that adds no members or behaviour in this code.
''' </summary>
Public Class frmUpdateMessage

End Class
