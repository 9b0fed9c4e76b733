''' <summary>
''' Nachricht, Name und E-Mail-Adresse für das Feedback; gesendet wird in FeedbackSenden des
''' Hauptfensters.
''' </summary>
Public Class frmFeedback

End Class
