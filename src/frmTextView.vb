''' <summary>
''' Form with no code of its own beyond the designer part.
''' </summary>
Public Class frmTextView
End Class
