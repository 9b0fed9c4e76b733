''' <summary>
''' Switches txtVerwendungszweck between a tall multiline box of unlimited length and a single
''' 20-pixel line capped at 18 characters, depending on which cmbVerfahren entry is chosen.
''' </summary>
Public Class frmQuellbank


    Private Sub frmQuellbank_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Raises SelectedIndexChanged, so the text box starts in the first-entry layout.
        cmbVerfahren.SelectedIndex = 0
    End Sub

    Private Sub cmbVerfahren_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVerfahren.SelectedIndexChanged
        If cmbVerfahren.SelectedIndex = 0 Then
            txtVerwendungszweck.Multiline = True
            txtVerwendungszweck.Height = 60
            txtVerwendungszweck.MaxLength = Integer.MaxValue
        Else
            txtVerwendungszweck.Height = 20
            txtVerwendungszweck.Multiline = False
            txtVerwendungszweck.MaxLength = 18
        End If
    End Sub
End Class
