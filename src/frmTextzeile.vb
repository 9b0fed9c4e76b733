''' <summary>
''' Single-line text input dialog: the text box gets focus on load, Enter triggers `Button1` and
''' Escape triggers `Button2`, so the keyboard alone can confirm or cancel.
''' </summary>
Public Class frmTextzeile

#Region "Events"
    Private Sub frmTextzeile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TextBox1.Focus()
    End Sub

    Private Sub EnterDrücken(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Button1.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Button2.PerformClick()
        End If
    End Sub
#End Region

End Class
