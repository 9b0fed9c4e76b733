''' <summary>
''' Shows a five-digit challenge built around the sender ID and checks the typed code against an
''' answer derived from it; Enter clicks OK, whose DialogResult tracks whether the current text
''' matches.
''' </summary>
Public Class frmSecuritycode
    Dim intSenderID As Integer

    Private Sub EnterDrücken(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCode.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOK.PerformClick()
        End If
    End Sub

    Private Sub Texteingabe(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        Dim sngTemp As Integer = 1
        ' The answer multiplies the four outer digits and divides by the middle one: challenge
        ' 34256 gives 3*4*5*6=360, 360/2=180, so "0180" is accepted.
        For i = 0 To 4
            If Not i = 2 Then
                sngTemp *= Val(lblChallenge.Text.Chars(i))
            End If
        Next
        sngTemp /= Val(lblChallenge.Text.Chars(2))
        If txtCode.Text = sngTemp.ToString("0000") Then
            btnOK.DialogResult = DialogResult.OK
        Else
            btnOK.DialogResult = DialogResult.Abort
        End If
    End Sub

    Private Sub ChallengeErzeugen(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Randomize()
        lblChallenge.Text = CInt(Rnd() * 8 + 1) & CInt(Rnd() * 8 + 1) & intSenderID & CInt(Rnd() * 8 + 1) & CInt(Rnd() * 8 + 1)
    End Sub

    Public Sub New(ByVal intSender As Integer)
        intSenderID = intSender
        InitializeComponent()
    End Sub

End Class
