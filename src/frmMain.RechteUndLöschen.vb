' Decides which ribbon panes, buttons and tabs the user may use, and handles the delete, archive
' and SEPA-notification actions on the row selected in dgView. All three event handlers branch on
' the name prefix in strCurrentlySelected, so the same buttons act on different tables depending
' on the view that is loaded. A selection change runs LöschKnopfÄndern, which relabels btnLöschen
' and its archive twins to the action a click would take. LöschKnopfHandler then writes that
' change to MySQL, mirrors it into the grid row, and calls LöschKnopfÄndern again so the label
' flips to the opposite action. ApplyPermissions reads the shared blnPermissions flags by Roles
' index.
Imports MySql.Data.MySqlClient
Imports System.Security.AccessControl
Imports Microsoft.Office.Interop
Imports System.Management

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Pane"
    ''' <summary>
    ''' Wendet im Programm festgelegte Berechtigungen an (wirkt sich nur auf das Ribbon aus)
    ''' </summary>
    ''' <param name="btnAusnahme">Button, der aktiviert werden soll, unabhängig von verfügbaren Berechtigungen</param>
    ''' <param name="blnKeepDropDown">Drop-Down-Feld bleibt aktiv</param>
    Private Sub ApplyPermissions(ByRef btnAusnahme As RibbonButton, Optional blnKeepDropDown As Boolean = False)
        ' Any exception is logged through SysInfo as a bug and swallowed, so a failure can leave
        ' the ribbon half updated.
        Try

            ' Without the admin role, every content pane is switched off and only the
            ' configuration, credentials and log tabs stay usable. The selection check further
            ' down still runs afterwards, but it only disables panes.
            If blnPermissions(Roles.Admin) = False Then
                panDatensatz.Enabled = False
                panAnsicht.Enabled = False
                panBuchung.Enabled = False
                panEmail.Enabled = False
                panSelect.Enabled = False
                panSerienbrief.Enabled = False
                panImportExport.Enabled = False
                panStatistiken.Enabled = False
                panLöschen.Enabled = False

                tabKonfiguration.Enabled = True
                tabZugangsdaten.Enabled = True
                tabLog.Enabled = True
            ElseIf btnAusnahme Is Nothing Then

                ' Admin with no exception button: the core panes and buttons are always enabled,
                ' and each feature button below follows its own role flag.
                panDatensatz.Enabled = True
                panAnsicht.Enabled = True
                btnNeu.Enabled = True
                btnEditieren.Enabled = True
                btnLöschen.Enabled = True

                btnSichten.Enabled = True
                btnSpezialselektion.Enabled = True

                btnVereine.Enabled = True
                btnVersicherungen.Enabled = True
                cmbSelect.Enabled = True
                btnRefresh.Enabled = True

                tabKonfiguration.Enabled = True
                tabZugangsdaten.Enabled = True
                tabLog.Enabled = True

                panStatistiken.Enabled = True
                btnBeitragssummen.Enabled = True

                ' The settings tab is added only while the ribbon holds exactly one tab, so
                ' calling this method repeatedly never adds it twice.
                If Ribbon1.Tabs.Count = 1 Then Ribbon1.Tabs.Add(tabEinstellungen)

                btnNotizen.Enabled = blnPermissions(Roles.Beobachtung)
                btnNotizenAnsehen1.Enabled = blnPermissions(Roles.Beobachtung)
                btnNotizenAnsehen2.Enabled = blnPermissions(Roles.Beobachtung)
                btnNotizenAnsehen3.Enabled = blnPermissions(Roles.Beobachtung)

                btnDokumente.Enabled = blnPermissions(Roles.Dokumentverwaltung)
                btnDokumenteAnsehen1.Enabled = blnPermissions(Roles.Dokumentverwaltung)
                btnDokumenteAnsehen2.Enabled = blnPermissions(Roles.Dokumentverwaltung)
                btnDokumenteAnsehen3.Enabled = blnPermissions(Roles.Dokumentverwaltung)

                btnBuchung.Enabled = blnPermissions(Roles.Unterrichtung)
                btnBuchung1.Enabled = blnPermissions(Roles.Unterrichtung)
                btnBuchung2.Enabled = blnPermissions(Roles.Unterrichtung)
                btnBuchungsAnsicht.Enabled = blnPermissions(Roles.Unterrichtung)
                btnUnterrichtung.Enabled = blnPermissions(Roles.Unterrichtung)

                btnEmailliste.Enabled = blnPermissions(Roles.Mailing)
                btnEmailSenden.Enabled = blnPermissions(Roles.Mailing)
                btnMailing1.Enabled = blnPermissions(Roles.Mailing)
                btnMailing2.Enabled = blnPermissions(Roles.Mailing)
                btnMailing3.Enabled = blnPermissions(Roles.Mailing)

                panSerienbrief.Enabled = blnPermissions(Roles.Serienbriefe)

                btnSerienbrief.Enabled = blnPermissions(Roles.Serienbriefe)
                btnBriefVerlauf.Enabled = blnPermissions(Roles.Serienbriefe)
                btnVorlagen.Enabled = blnPermissions(Roles.Serienbriefe)

                ' The pane stays open if either role is granted, and each button then follows its
                ' own flag. For example, Import = True and Export = False enables the pane and
                ' btnImport but leaves btnExport disabled.
                panImportExport.Enabled = blnPermissions(Roles.Export) Or blnPermissions(Roles.Import)

                btnExport.Enabled = blnPermissions(Roles.Export)

                btnImport.Enabled = blnPermissions(Roles.Import)

                panLöschen.Enabled = blnPermissions(Roles.Löschen)
                btnDatensatzLöschen.Enabled = blnPermissions(Roles.Löschen)

            Else
                ' Admin with an exception button: nearly every control, including the settings
                ' tabs, is disabled so that only that one button can be used. panDatensatz and
                ' panAnsicht are not touched here and keep whatever state they had before.
                btnNeu.Enabled = False
                btnEditieren.Enabled = False
                btnLöschen.Enabled = False

                btnVereine.Enabled = False
                btnVersicherungen.Enabled = False
                cmbSelect.Enabled = False
                btnRefresh.Enabled = False

                btnSichten.Enabled = False
                btnSpezialselektion.Enabled = False

                btnNotizen.Enabled = False
                btnNotizenAnsehen1.Enabled = False
                btnNotizenAnsehen2.Enabled = False
                btnNotizenAnsehen3.Enabled = False

                btnDokumente.Enabled = False
                btnDokumenteAnsehen1.Enabled = False
                btnDokumenteAnsehen2.Enabled = False
                btnDokumenteAnsehen3.Enabled = False

                btnBuchung.Enabled = False
                btnBuchung1.Enabled = False
                btnBuchung2.Enabled = False
                btnBuchungsAnsicht.Enabled = False
                btnUnterrichtung.Enabled = False

                btnEmailliste.Enabled = False
                btnEmailSenden.Enabled = False
                btnMailing1.Enabled = False
                btnMailing2.Enabled = False
                btnMailing3.Enabled = False

                panSerienbrief.Enabled = False

                btnSerienbrief.Enabled = False
                btnBriefVerlauf.Enabled = False
                btnVorlagen.Enabled = False

                panImportExport.Enabled = False
                btnImport.Enabled = False
                btnExport.Enabled = False

                btnBeitragssummen.Enabled = False
                btnDatensatzLöschen.Enabled = False
                panLöschen.Enabled = False

                tabKonfiguration.Enabled = False
                tabZugangsdaten.Enabled = False
                tabLog.Enabled = False

                ' The exception button is enabled regardless of any role flag.
                btnAusnahme.Enabled = True

                ' While creating a new record, import stays available according to the Import
                ' role, but export is always off.
                If btnAusnahme Is btnNeu Then
                    panImportExport.Enabled = blnPermissions(Roles.Export) Or blnPermissions(Roles.Import)
                    btnImport.Enabled = blnPermissions(Roles.Import)
                    btnExport.Enabled = False

                End If
            End If

            ' Runs after whichever branch was taken, so the drop-down can be reopened even after
            ' the non-admin branch disabled panSelect.
            If blnKeepDropDown Then panSelect.Enabled = True

            ' An empty view name disables every content pane and returns early, whatever the role.
            ' panSelect is left alone, so the drop-down still works for choosing a view. If
            ' strCurrentlySelected is Nothing, reading Length throws, and the Catch below logs it.
            If strCurrentlySelected.Length = 0 Then
                panAnsicht.Enabled = False
                panDatensatz.Enabled = False
                panBuchung.Enabled = False
                panEmail.Enabled = False
                panSerienbrief.Enabled = False
                panImportExport.Enabled = False
                panStatistiken.Enabled = False
                panLöschen.Enabled = False
                Exit Sub
            ElseIf strCurrentlySelected.StartsWith("mailingliste") Then
                ' A mailingliste view loses booking, serial letters, special selection and
                ' deletion even for an admin.
                panBuchung.Enabled = False
                panSerienbrief.Enabled = False
                btnSpezialselektion.Enabled = False
                panLöschen.Enabled = False
                ' The sums dialog reads beitrag columns, which the mailing list does not have.
                panStatistiken.Enabled = False
            End If

        Catch excError As Exception
            ' The log entry carries both the message and the stack trace.
            SysInfo.AddMessage("Es ist ein Fehler in ApplyPermissions() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine _
                               & excError.Message & vbNewLine & vbNewLine & excError.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub


    ''' <summary>
    ''' Reagiert auf die Auswahl eines Datensatzes und richtet die Löschen-Schaltfläche nach Kontext aus
    ''' </summary>
    Private Sub LöschKnopfÄndern(sender As Object, e As System.EventArgs) Handles dgView.SelectionChanged
        ' Exceptions, for example a missing grid column in the current view, are logged and
        ' otherwise ignored.
        Try
            ' The non-short-circuit And evaluates both conditions. The delete button is enabled
            ' only when a row is selected and the special selection is not checked.
            If dgView.SelectedRows.Count > 0 And btnSpezialselektion.Checked = False Then
                'Text und Icon anpassen
                If strCurrentlySelected.StartsWith("v") Then
                    ' This runs for every view whose name starts with "v", which covers both the
                    ' verband and versicherung tables. An active row offers archiving and an
                    ' inactive one offers reactivation, and all three buttons get the same label.
                    If dgView.SelectedRows(0).Cells("aktiv").Value = True Then
                        btnLöschen.Text = "Archivieren"
                        btnArchiv.Text = "Archivieren"
                        btnArchiv2.Text = "Archivieren"
                        btnLöschen.Image = My.Resources.button_deactivate
                    Else
                        btnLöschen.Text = "Reaktivieren"
                        btnArchiv.Text = "Reaktivieren"
                        btnArchiv2.Text = "Reaktivieren"
                        btnLöschen.Image = My.Resources.button_activate
                    End If

                    ' The notification button is enabled only while the row has no SEPA
                    ' notification date, that is, while the cell holds DBNull.
                    If dgView.SelectedRows(0).Cells("sepa_unterrichtung").Value Is DBNull.Value Then
                        btnUnterrichtung.Enabled = True
                    Else
                        btnUnterrichtung.Enabled = False
                    End If
                Else
                    ' Any other view gets the plain delete label and no notification action.
                    btnLöschen.Text = "Löschen"
                    btnLöschen.Image = My.Resources.button_delete
                    btnUnterrichtung.Enabled = False
                End If
                btnLöschen.Enabled = True

                ' The grid is recoloured on every selection change, so colours follow the aktiv
                ' values that the click handler flips.
                EinfärbenDGVIEW(Nothing, Nothing)
            Else
                ' With no row selected, or with the special selection checked, nothing can be
                ' deleted.
                btnLöschen.Enabled = False
            End If
        Catch excError As Exception
            SysInfo.AddMessage("Es ist ein Fehler in LöschKnopfÄndern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine _
                               & excError.Message & vbNewLine & vbNewLine & excError.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub


    ''' <summary>
    ''' Löscht einen Datensatz nach Bestätigung des Anwenders. Je nach Kontext löschen oder archivieren.
    ''' </summary>
    Private Sub LöschKnopfHandler(sender As System.Object, e As System.EventArgs) Handles btnLöschen.Click, btnDelete.Click, btnArchiv.Click, btnArchiv2.Click
        ' Errors, including the exception thrown by SelectedRows(0) when no row is selected, are
        ' logged and swallowed.
        Try
            ' All four buttons share this handler, and the view prefix decides the action, not the
            ' button that was clicked. verband and versicherung views toggle the aktiv flag; any
            ' other view asks for confirmation and then deletes from mailingliste.
            If strCurrentlySelected.StartsWith("verband") Then
                StartLoading("Speichern...")

                ' intStatus is the target state. In VB, CInt(True) is -1, and Abs turns it into 1.
                ' For example, aktiv = False gives Not → True → -1 → 1, which means reactivate;
                ' aktiv = True gives 0, which means deactivate.
                Dim intStatus As Integer = Math.Abs(CInt(Not CBool(dgView.SelectedRows(0).Cells("Aktiv").Value)))
                Dim intID As Integer = dgView.SelectedRows(0).Cells("ID").Value

                ' Each click builds its own connection from the module-level settings and opens
                ' it. Compress=true asks the server for protocol compression.
                Dim sqlConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
                Dim sqlCommand As MySqlCommand

                sqlConnection.Open()

                If intStatus = 1 Then
                    ' Reactivating resets the exit date to 4000-01-01. The grid receives the
                    ' matching text "01.01.4000" so that the comparison in the deactivation branch
                    ' recognises it without reloading.
                    sqlCommand = New MySqlCommand("UPDATE `verbandsmitglieder` SET `aktiv` = '1', `austrittsdatum` = '4000-01-01' WHERE `id` = @id LIMIT 1;", sqlConnection)
                    sqlCommand.Parameters.AddWithValue("@id", intID)
                    sqlCommand.ExecuteNonQuery()
                    dgView.SelectedRows(0).Cells("Austrittsdatum").Value = "01.01.4000"
                Else
                    ' On deactivation, the exit date is set to NOW() only while it still holds the
                    ' 4000-01-01 value; a real exit date that is already stored is kept. The grid
                    ' shows today's date as dd.MM.yyyy.
                    If dgView.SelectedRows(0).Cells("Austrittsdatum").Value = "01.01.4000" Then
                        sqlCommand = New MySqlCommand("UPDATE `verbandsmitglieder` SET `aktiv` = '0', `austrittsdatum` = NOW() WHERE `id` = @id LIMIT 1;", sqlConnection)
                        dgView.SelectedRows(0).Cells("Austrittsdatum").Value = Date.Now.ToString("dd.MM.yyyy")
                    Else
                        sqlCommand = New MySqlCommand("UPDATE `verbandsmitglieder` SET `aktiv` = '0' WHERE `id` = @id LIMIT 1;", sqlConnection)
                    End If
                    ' The id parameter is added after either command has been chosen, so both
                    ' deactivation variants share it.
                    sqlCommand.Parameters.AddWithValue("@id", intID)
                    sqlCommand.ExecuteNonQuery()
                End If

                ' The grid cell is flipped locally instead of requerying, which keeps the row
                ' consistent with what was just written.
                dgView.SelectedRows(0).Cells("Aktiv").Value = Not CBool(dgView.SelectedRows(0).Cells("Aktiv").Value)

                SysInfo.AddMessage("Der Aktivitätsstatus des Mitglieds Nr. '" & intID & "' wurde erfolgreich geändert.", Globales.FehlerStatus.OK, "")
                ' Re-running the selection handler relabels the buttons to the now opposite
                ' action. Because it already recolours when a row is selected, the grid is then
                ' coloured a second time.
                LöschKnopfÄndern(sender, e)
                EinfärbenDGVIEW(Nothing, Nothing)
                sqlConnection.Close()
            ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                StartLoading("Speichern...")

                ' Same derivation as the verband branch: 1 means reactivate and 0 means
                ' deactivate, here applied to versicherungsnehmer with enddatum as the date
                ' column.
                Dim intStatus As Integer = Math.Abs(CInt(Not CBool(dgView.SelectedRows(0).Cells("Aktiv").Value)))
                Dim intID As Integer = dgView.SelectedRows(0).Cells("ID").Value

                Dim sqlConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
                Dim sqlCommand As MySqlCommand

                sqlConnection.Open()

                If intStatus = 1 Then
                    sqlCommand = New MySqlCommand("UPDATE `versicherungsnehmer` SET `aktiv` = '1', `enddatum` = '4000-01-01' WHERE `id` = @id LIMIT 1;", sqlConnection)
                    sqlCommand.Parameters.AddWithValue("@id", intID)
                    sqlCommand.ExecuteNonQuery()
                    dgView.SelectedRows(0).Cells("Enddatum").Value = "01.01.4000"
                Else
                    ' On deactivation, enddatum is overwritten with NOW() only if it still holds
                    ' the 4000-01-01 value that reactivation writes.
                    If dgView.SelectedRows(0).Cells("Enddatum").Value = "01.01.4000" Then
                        sqlCommand = New MySqlCommand("UPDATE `versicherungsnehmer` SET `aktiv` = '0', `enddatum` = NOW() WHERE `id` = @id LIMIT 1;", sqlConnection)
                        dgView.SelectedRows(0).Cells("Enddatum").Value = Date.Now.ToString("dd.MM.yyyy")
                    Else
                        sqlCommand = New MySqlCommand("UPDATE `versicherungsnehmer` SET `aktiv` = '0' WHERE `id` = @id LIMIT 1;", sqlConnection)
                    End If
                    sqlCommand.Parameters.AddWithValue("@id", intID)
                    sqlCommand.ExecuteNonQuery()
                End If

                dgView.SelectedRows(0).Cells("Aktiv").Value = Not CBool(dgView.SelectedRows(0).Cells("Aktiv").Value)

                SysInfo.AddMessage("Der Aktivitätsstatus der Versicherung Nr. '" & intID & "' wurde erfolgreich geändert.", Globales.FehlerStatus.OK, "")
                ' Unlike the verband branch, this one also writes a system log entry, with the
                ' same text for either direction.
                SystemLogEntry("Versicherung '" & intID & "' deaktiviert")
                LöschKnopfÄndern(sender, e)
                EinfärbenDGVIEW(Nothing, Nothing)
                sqlConnection.Close()
            ElseIf MsgBox("Möchten Sie diese Emailadresse wirklich dauerhaft löschen?", vbYesNo, "Achtung!") = MsgBoxResult.Yes Then

                ' Reached only when the user answers Yes; answering No does nothing.
                StartLoading("Löschen...")

                Dim intID As Integer = dgView.SelectedRows(0).Cells("ID").Value

                Dim sqlConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
                Dim sqlCommand As MySqlCommand

                sqlConnection.Open()

                ' The mailingliste row is removed permanently; there is no archive state for this
                ' table.
                sqlCommand = New MySqlCommand("DELETE FROM `mailingliste` WHERE `id` = @id LIMIT 1;", sqlConnection)
                sqlCommand.Parameters.AddWithValue("@id", intID)
                sqlCommand.ExecuteNonQuery()
                sqlConnection.Close()

                SysInfo.AddMessage("Die Emailadresse wurde erfolgreich entfernt.", Globales.FehlerStatus.OK, "")
                ' After logging, the list is reloaded by passing the drop-down's last item to
                ' ComboHandler, so the deleted address disappears from the grid.
                SystemLogEntry("Emailadresse gelöscht")

                'Liste aktualisieren
                ComboHandler(cmbSelect.DropDownItems(cmbSelect.DropDownItems.Count - 1), Nothing)

            End If
        Catch excError As Exception
            SysInfo.AddMessage("Es ist ein Fehler in LöschKnopfHandler() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine _
                               & excError.Message & vbNewLine & vbNewLine & excError.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub


    ''' <summary>
    ''' Aktualisiert das Unterrichtungsdatum
    ''' </summary>
    Private Sub UnterrichtenKnopfEinzel(sender As System.Object, e As System.EventArgs) Handles btnUnterrichtungEinzel.Click
        ' Errors, including the exception thrown when no row is selected, are logged and
        ' swallowed.
        Try
            ' Stamps the selected member or policy holder with the current time as their SEPA
            ' notification date. Views with any other prefix are ignored.
            If strCurrentlySelected.StartsWith("verband") Then
                StartLoading("Speichern...")

                ' The first selected row supplies the id; selecting several rows still updates
                ' only that one.
                Dim intID As Integer = dgView.SelectedRows(0).Cells("ID").Value

                Dim sqlConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
                Dim sqlCommand As MySqlCommand

                sqlConnection.Open()

                ' LIMIT 1 restricts the update to the single matching row.
                sqlCommand = New MySqlCommand("UPDATE `verbandsmitglieder` SET `sepa_unterrichtung` = NOW() WHERE `id` = @id LIMIT 1;", sqlConnection)
                sqlCommand.Parameters.AddWithValue("@id", intID)
                sqlCommand.ExecuteNonQuery()
                sqlConnection.Close()

                ' The grid shows ToShortDateString, which follows the current culture, unlike the
                ' fixed dd.MM.yyyy format in the delete handler.
                dgView.SelectedRows(0).Cells("sepa_unterrichtung").Value = Date.Now.ToShortDateString

                SysInfo.AddMessage("Das SEPA-Unterrichtungsdatum der Mitglieds Nr. '" & intID & "' wurde erfolgreich geändert.", Globales.FehlerStatus.OK, "")
            ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                StartLoading("Speichern...")

                ' Same flow as the verband branch, but against the versicherungsnehmer table.
                Dim intID As Integer = dgView.SelectedRows(0).Cells("ID").Value

                Dim sqlConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
                Dim sqlCommand As MySqlCommand

                sqlConnection.Open()

                ' NOW() uses the database server's clock, while the grid cell below uses the local
                ' machine's date.
                sqlCommand = New MySqlCommand("UPDATE `versicherungsnehmer` SET `sepa_unterrichtung` = NOW() WHERE `id` = @id LIMIT 1;", sqlConnection)
                sqlCommand.Parameters.AddWithValue("@id", intID)
                sqlCommand.ExecuteNonQuery()
                sqlConnection.Close()

                dgView.SelectedRows(0).Cells("sepa_unterrichtung").Value = Date.Now.ToShortDateString

                SysInfo.AddMessage("Das SEPA-Unterrichtungsdatum der Versicherung Nr. '" & intID & "' wurde erfolgreich geändert.", Globales.FehlerStatus.OK, "")
            End If
        Catch excError As Exception
            ' The log text names a different method than this one, so search for both names when
            ' tracing these errors.
            SysInfo.AddMessage("Es ist ein Fehler in UnterrichtenKnopfHandler() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine _
                               & excError.Message & vbNewLine & vbNewLine & excError.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub

#End Region

End Class
