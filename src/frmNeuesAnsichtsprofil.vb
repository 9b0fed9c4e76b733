''' <summary>
''' Preselects the first profile type entry each time the form loads.
''' </summary>
Public Class frmNeuesAnsichtsprofil

    Private Sub FormLaden(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cmbProfiltyp.SelectedIndex = 0
    End Sub
End Class
