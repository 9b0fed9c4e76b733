''' <summary>
''' Meldungsliste des Hauptfensters (SysInfo): Zeit, Symbol je Status und Text, neueste oben.
''' Meldungen mit Tag sind Aktionen, die per Klick ausgeführt werden.
''' </summary>
Public Class ctlSysInfo

    Public Sub New()
        InitializeComponent()
        imgStatus.Images.Add(Globales.FehlerStatus.OK.ToString, My.Resources.sys_ok)
        imgStatus.Images.Add(Globales.FehlerStatus.Warnung.ToString, My.Resources.sys_warning)
        imgStatus.Images.Add(Globales.FehlerStatus.Fehler.ToString, My.Resources.sys_error)
        imgStatus.Images.Add(Globales.FehlerStatus.Bug.ToString, My.Resources.sys_bug)
        imgStatus.Images.Add(Globales.FehlerStatus.Update.ToString, My.Resources.sys_info)
        imgStatus.Images.Add(Globales.FehlerStatus.Laden.ToString, My.Resources.sys_info)
    End Sub

    ''' <summary>
    ''' Fügt eine Meldung oben in die Liste ein. strTag "showupdatebox" öffnet beim Klick die
    ''' Update-Hinweise, "&lt;Ansicht&gt;;id|id|…" öffnet die Ansicht und filtert sie auf die ids.
    ''' Eine noch angezeigte Ladeanzeige wird mit dem passenden Status beendet.
    ''' </summary>
    Friend Sub AddMessage(ByVal strMessage As String, ByVal fsStatus As Globales.FehlerStatus, Optional ByVal strTag As String = "")
        Dim itm As New ListViewItem(Now.ToString("HH:mm:ss"), fsStatus.ToString)
        itm.SubItems.Add(strMessage.Replace(vbCr, "").Replace(vbLf, " "))
        itm.ToolTipText = strMessage
        itm.Tag = strTag
        lvMeldungen.Items.Insert(0, itm)

        'Ladeanzeige beenden, Bug als Fehler und Update als OK anzeigen
        Dim frm As frmMain = TryCast(FindForm(), frmMain)
        If frm IsNot Nothing AndAlso frm.blnLoading Then
            Select Case fsStatus
                Case Globales.FehlerStatus.Bug
                    frm.EndLoading(Globales.FehlerStatus.Fehler)
                Case Globales.FehlerStatus.Update
                    frm.EndLoading(Globales.FehlerStatus.OK)
                Case Else
                    frm.EndLoading(fsStatus)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Führt die Aktion der angeklickten Meldung aus.
    ''' </summary>
    Private Sub MeldungAnklicken(ByVal sender As Object, ByVal e As EventArgs) Handles lvMeldungen.Click
        If lvMeldungen.SelectedItems.Count = 0 Then Exit Sub
        Dim itm As ListViewItem = lvMeldungen.SelectedItems(0)
        Dim strTag As String = itm.Tag
        Dim frm As frmMain = TryCast(FindForm(), frmMain)

        If strTag = "showupdatebox" Then
            Dim frmUpd As New frmUpdates()
            frmUpd.UpdateHistoryLaden()
            frmUpd.ShowDialog()
        ElseIf strTag.Contains(";") And frm IsNot Nothing Then
            'z.B. "verband_3;12|15|20": Ansicht wechseln wie über die Gruppenliste, dann id-Filter setzen
            Dim strAnsicht As String = strTag.Split(";")(0)
            If Globales.strCurrentlySelected <> strAnsicht Then
                For Each it As RibbonItem In frm.cmbSelect.DropDownItems
                    If it.Tag = strAnsicht Then
                        CType(it, RibbonButton).OnClick(Nothing)
                        frm.cmbSelect.Text = it.Text
                        Exit For
                    End If
                Next
            End If
            For Each tbxTemp As TextBox In frm.pnlFilters.Controls
                If tbxTemp.Tag = "id" Then
                    tbxTemp.Text = "=" & strTag.Split(";")(1).Replace("|", "|=")
                    Exit For
                End If
            Next
        ElseIf itm.ImageKey = Globales.FehlerStatus.Bug.ToString And frm IsNot Nothing Then
            If MsgBox("Möchten Sie diesen Fehler als Fehlerbericht senden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Fehlerbericht") = MsgBoxResult.Yes Then
                Dim strBeschreibung As String = InputBox("Was haben Sie getan, als der Fehler auftrat? (optional)", "Fehlerbericht")
                frm.StartLoading("Senden...")
                Dim actProgress As Action(Of Single, String) = AddressOf frm.CallBackProgressBar
                Mailing.SendBugReport(itm.ToolTipText, strBeschreibung, actProgress)
                AddMessage("Vielen Dank, der Fehlerbericht wurde gesendet.", Globales.FehlerStatus.OK)
            End If
        End If
    End Sub

End Class
