''' <summary>
''' Ladeanzeige des Hauptfensters (250 × 250). Zeichnet bei jedem Refresh() strLoadingScreen und
''' fsLoadingScreen des Hauptfensters: Laden als Wartebild, danach kurz OK, Warnung oder Fehler.
''' </summary>
Public Class ctlLoading

    Private Sub LadeanzeigeZeichnen(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Dim frm As frmMain = TryCast(FindForm(), frmMain)
        If frm Is Nothing Then Exit Sub

        Dim imgStatus As Image
        Select Case frm.fsLoadingScreen
            Case Globales.FehlerStatus.OK, Globales.FehlerStatus.Update
                imgStatus = My.Resources.icoLargeOK
            Case Globales.FehlerStatus.Warnung
                imgStatus = My.Resources.icoLargeWarn
            Case Globales.FehlerStatus.Fehler, Globales.FehlerStatus.Bug
                imgStatus = My.Resources.icolargeError
            Case Else
                imgStatus = My.Resources.N_Kreis
        End Select

        'Symbol 128 × 128 oben mittig, Text darunter
        Dim intBreite As Integer = ClientSize.Width
        e.Graphics.DrawImage(imgStatus, New Rectangle((intBreite - 128) \ 2, 25, 128, 128))
        TextRenderer.DrawText(e.Graphics, frm.strLoadingScreen, Me.Font, New Rectangle(10, 165, intBreite - 20, ClientSize.Height - 170), Me.ForeColor,
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.Top Or TextFormatFlags.WordBreak)
    End Sub

End Class
