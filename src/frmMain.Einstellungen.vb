#Region "Imports"
Imports MySql.Data.MySqlClient
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Klasse für Allgemeines"

    ''' <summary>
    ''' Speichern von Bezeichnung und Datentyp einer Spalte
    ''' </summary>
    ''' <remarks>Handles btnSpalte01.Click, btnSpalte02.Click, btnSpalte03.Click, btnSpalte10.Click, btnSpalte20.Click, btnSpalte30.Click</remarks>
    Private Sub SpaltenSpeichern(sender As Object, e As EventArgs) Handles btnSpalte01.Click, btnSpalte02.Click, btnSpalte03.Click, _
                                                                            btnSpalte10.Click, btnSpalte20.Click, btnSpalte30.Click

        ' The connection string is rebuilt from the globals on every call, so access data changed
        ' in DatenbankSpeichern is used from the next call on.
        Dim mySQLConnection As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")

        Try
            StartLoading("Laden...")

            ' The group and insurance IDs come from the last two characters of the clicked
            ' button's name, so every handled button must end in two digits. For example,
            ' "btnSpalte30" gives group 3 and insurance 0, and "btnSpalte03" gives group 0 and
            ' insurance 3.
            Dim intGruppenID As Integer = sender.Name.ToString.Substring(sender.Name.ToString.Length - 2, 1)
            Dim intVersicherungsID As Integer = sender.Name.ToString.Substring(sender.Name.ToString.Length - 1, 1)

            mySQLConnection.Open()

            Dim cmdUpdate As New MySqlCommand("UPDATE spaltennamen SET feld_bezeichnung = ?val1, feld_typ = ?val2 WHERE verbandspalte = ?val3 AND versicherungspalte = ?val4", mySQLConnection)
            cmdUpdate.Parameters.AddWithValue("?val1", pnlSparten.Controls.Find("txtSpalte" & intGruppenID & intVersicherungsID, True).First.Text)

            ' Only these four display texts map to a stored feld_typ value of Integer, Double,
            ' Boolean or String. The combo items must use exactly these texts.
            If pnlSparten.Controls.Find("cmbSpalte" & intGruppenID & intVersicherungsID, True).First.Text = "ganze Zahl" Then
                cmdUpdate.Parameters.AddWithValue("?val2", "Integer")
            ElseIf pnlSparten.Controls.Find("cmbSpalte" & intGruppenID & intVersicherungsID, True).First.Text = "Betrag" Then
                cmdUpdate.Parameters.AddWithValue("?val2", "Double")
            ElseIf pnlSparten.Controls.Find("cmbSpalte" & intGruppenID & intVersicherungsID, True).First.Text = "Ja/Nein" Then
                cmdUpdate.Parameters.AddWithValue("?val2", "Boolean")
            ElseIf pnlSparten.Controls.Find("cmbSpalte" & intGruppenID & intVersicherungsID, True).First.Text = "Text" Then
                cmdUpdate.Parameters.AddWithValue("?val2", "String")
            End If

            ' The WHERE clause picks the row by the two digits taken from the button name, not by
            ' any value in the panel.
            cmdUpdate.Parameters.AddWithValue("?val3", intGruppenID)
            cmdUpdate.Parameters.AddWithValue("?val4", intVersicherungsID)

            cmdUpdate.ExecuteNonQuery()

            SysInfo.AddMessage("Editieren der Spalte erfolgreich!", Globales.FehlerStatus.OK, "")

            Settings.SystemLogEntry("Sparte '" & pnlSparten.Controls.Find("txtSpalte" & intGruppenID & intVersicherungsID, True).First.Text & "' editiert")

            ' The combo's Tag is compared with its new text. A column tagged "Boolean" that is
            ' switched to any other type ends the process right after the update and the log
            ' entry, so the change is already saved.
            If pnlSparten.Controls.Find("cmbSpalte" & intGruppenID & intVersicherungsID, True).First.Tag = "Boolean" And Not pnlSparten.Controls.Find("cmbSpalte" & intGruppenID & intVersicherungsID, True).First.Text = "Ja/Nein" Then
                MsgBox("Beim Spezialfall der Konvertierung von Ja/Nein-Spalten zu anderen Spalten können datentypbedingte Darstellungsfehler in der Tabellenansicht entstehen. " & _
                       "Aus diesem Grund starten Sie bitte Noah neu. Noah wird nun beendet.", MsgBoxStyle.Exclamation, "Achtung!")
                End
            End If

        Catch ex As Exception
            ' Errors are reported in SysInfo. The restart check below is skipped when the update
            ' failed.
            SysInfo.AddMessage("Fehler beim Editieren der Spalte!" & vbNewLine & ex.Message, Globales.FehlerStatus.Fehler, "")
        Finally
            ' Close runs in Finally, so the connection is released on the error path too.
            mySQLConnection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Einblenden der vorhandenen Beitragssummen in einem neuen Dialog
    ''' </summary>
    ''' <remarks>Handles btnBeitragssummen.Click</remarks>
    Private Sub BeitragssummenAnzeigen(sender As Object, e As EventArgs) Handles btnBeitragssummen.Click
        ' A new dialog each time, shown modally: a closed one keeps the labels of its last opening,
        ' and its Load sets only those of its own layout.
        Using frmSummen As New frmBeitragssummen
            frmSummen.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Öffnen von Teamviewer zur Software-Fernwartung
    ''' </summary>
    ''' <remarks>Handles btnTeamviewer.Click</remarks>
    Private Sub TeamviewerSupport(sender As Object, e As EventArgs) Handles btnTeamviewer.Click
        ' The bare file name is resolved by the Windows shell, not from the application directory.
        System.Diagnostics.Process.Start("teamviewer.exe")
    End Sub

    ''' <summary>
    ''' Mitglied von einer Mitgliedergruppe in eine andere verschieben
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MitgliedVerschieben(sender As Object, e As EventArgs)

        ' Nothing changes unless the answer is Yes.
        If MsgBox("Wollen Sie dieses Mitglied wirklich in eine andere Mitgliedergruppe verschieben?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            'Diese Frage muss mit Ja beantwortet werden, um weiterzumachen

            'Welche Mitglieds-ID soll verschoben werden?
            Dim intMitgliedID As Integer = dgView.SelectedRows(0).Cells("id").Value

            'Wohin soll das Mitglied verschoben werden?
            ' The menu item's Tag must end in "_<group id>"; only the part after the last
            ' underscore is used. For example, "gruppe_5" moves the member to group 5. A
            ' non-numeric last part fails the conversion, and nothing in this method catches it.
            Dim intZielgruppe As Integer = CType(sender, ToolStripMenuItem).Tag.ToString.Split("_").Last

            'Verbindung zur Datenbank herstellen
            Dim mySQLConnection As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")
            Try
                mySQLConnection.Open()

                'SQL-Statement der Datenbank übergeben
                Dim command As New MySqlCommand("UPDATE verbandsmitglieder SET verband_id = ?val1 WHERE id = ?val2", mySQLConnection)
                command.Parameters.AddWithValue("?val1", intZielgruppe)
                command.Parameters.AddWithValue("?val2", intMitgliedID)
                command.ExecuteNonQuery()
                ' The connection is closed before the table reload, which opens its own access.
                mySQLConnection.Close()

                'Tabelle "aktualisieren"
                TabelleNeuLaden(sender, e)

                'Information ins Hauptfeld schreiben
                SysInfo.AddMessage("Mitglied '" & intMitgliedID & "' wurde erfolgreich in die Gruppe '" & sender.Text & "' verschoben", Globales.FehlerStatus.OK, "")
            Catch ex As Exception
                mySQLConnection.Close()
                SysInfo.AddMessage("Es ist ein Fehler in MitgliedVerschieben() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
            End Try
            'Bearbeitung der Sektion MitgliedVerschieben beendet

        End If

    End Sub

    ''' <summary>
    ''' Eine Versicherung kopieren
    ''' </summary>
    ''' <remarks>Handles btnVersicherungKopieren.Click</remarks>
    Private Sub VersicherungKopieren(sender As Object, e As EventArgs) Handles btnVersicherungKopieren.Click
        NeuUndEditieren(sender, e)

        txtVersicherungsID.Clear()

        ' NeuUndEditieren runs first, so these two lines override what it put in
        ' txtVersicherungsID. The Tag keeps the part of strCurrentlySelected after its last
        ' underscore. For example, "x_12" stores "12".
        txtVersicherungsID.Tag = Globales.strCurrentlySelected.Split("_").Last
    End Sub

    ''' <summary>
    ''' Benutzerhandbuch öffnen
    ''' </summary>
    ''' <remarks>Handles btnHandbuch.Click</remarks>
    Private Sub HandbuchÖffnen(sender As Object, e As EventArgs) Handles btnHandbuch.Click
        Try
            ' Opening the PDF goes to the program registered for the file type. A missing file or
            ' a missing association raises an error, which is ignored.
            Process.Start(My.Application.Info.DirectoryPath & "\Dokumentation.pdf")
        Catch
            'Fehler ignorieren, da die Datei scheinbar nicht vorhanden ist...
        End Try
    End Sub

    ''' <summary>
    ''' SEPA-Handbuch öffnen
    ''' </summary>
    ''' <remarks>Handles btnSEPAHandbuch.Click</remarks>
    Private Sub SEPAHandbuchÖffnen(sender As Object, e As EventArgs) Handles btnSEPAHandbuch.Click
        Try
            ' Opening the PDF goes to the program registered for the file type. A missing file or
            ' a missing association raises an error, which is ignored.
            Process.Start(My.Application.Info.DirectoryPath & "\SEPAUpdate.pdf")
        Catch
            'Fehler ignorieren, da die Datei scheinbar nicht vorhanden ist...
        End Try
    End Sub

    ''' <summary>
    ''' IBAN einem Mitglied hinzufügen
    ''' </summary>
    ''' <remarks>Handles btnAddIBAN.Click</remarks>
    Private Sub AddIBANtoMitglied(sender As Object, e As EventArgs) Handles btnAddIBAN.Click

        'IBAN-Nummer?
        Dim strIBAN As String = InputBox("Bitte geben Sie die IBAN ein", "IBAN")

        ' InputBox returns an empty string on Cancel, so Cancel and empty input both end here
        ' without a message.
        If strIBAN.Length = 0 Then Exit Sub

        'IBAN umrechnen und mit der Rückgabefunktion die beiden Variablen gleich belegen
        Dim strBLZ As String : Dim strKtoNr As String : strKtoNr = Nothing : strBLZ = Nothing

        ' The text boxes are changed only when the conversion returns True. On an invalid IBAN the
        ' previous account number and bank code stay.
        If Banking.IBANtoKtoBLZ(strIBAN, strKtoNr, strBLZ) Then
            'Kontonummer und BLZ zuweisen
            txtKontonr.Text = strKtoNr
            txtBLZ.Text = strBLZ
        Else
            MsgBox("Die eingegebene IBAN ist ungültig!", MsgBoxStyle.Exclamation, "IBAN")
        End If
    End Sub

    ''' <summary>
    ''' IBAN einem Versicherungsnehmer hinzufügen
    ''' </summary>
    ''' <remarks>Handles Button1.Click</remarks>
    Private Sub AddIBANtoVersicherungsnehmer(sender As Object, e As EventArgs) Handles Button1.Click

        'IBAN-Nummer?
        Dim strIBAN As String = InputBox("Bitte geben Sie die IBAN ein", "IBAN")

        ' InputBox returns an empty string on Cancel, so Cancel and empty input both end here
        ' without a message.
        If strIBAN.Length = 0 Then Exit Sub

        'IBAN umrechnen und mit der Rückgabefunktion die beiden Variablen gleich belegen
        Dim strBLZ As String : Dim strKtoNr As String : strKtoNr = Nothing : strBLZ = Nothing

        ' The text boxes are changed only when the conversion returns True. On an invalid IBAN the
        ' previous account number and bank code stay.
        If Banking.IBANtoKtoBLZ(strIBAN, strKtoNr, strBLZ) Then
            'Kontonummer und BLZ zuweisen
            txtVNKonto.Text = strKtoNr
            txtVNBLZ.Text = strBLZ
        Else
            MsgBox("Die eingegebene IBAN ist ungültig!", MsgBoxStyle.Exclamation, "IBAN")
        End If
    End Sub

    ''' <summary>
    ''' Zeigt Update-History dieser und vorheriger Version zum letzten Update an
    ''' </summary>
    ''' <remarks>Handles btnUpdateHistory.Click</remarks>
    Private Sub UpdateHistoryZeigen(sender As Object, e As EventArgs) Handles btnUpdateHistory.Click
        Dim frm As New frmUpdates()
        ' The history must be loaded before ShowDialog, because ShowDialog blocks until the dialog
        ' closes.
        frm.UpdateHistoryLaden()
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rechtemanagement für Applikationsmodule
    ''' </summary>
    ''' <remarks>Handles btnModule.Click</remarks>
    Private Sub ModulRechte(sender As Object, e As EventArgs) Handles btnModule.Click
        ' The same button toggles the panel. Opening requires the security code; closing does not.
        Try
            'Security-Code abfragen
            Dim frm As New frmSecuritycode(1)

            'Prüfen, ob die Modulverwaltung bereits angezeigt wird
            If Not pnlModule.Visible Then

                'Kein Modul angezeigt, prüfen ob die Einstellungsseite angezeigt werden soll
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                    'Alle anderen Kategorien deaktivieren
                    btnEinstellungen.Enabled = False
                    btnDatabase.Enabled = False
                    btnSmtp.Enabled = False
                    btnLog.Enabled = False

                    'Die DataGridView ausblenden
                    btnModule.Checked = True
                    pnlModule.Visible = True
                    dgView.Visible = False
                    pnlFilters.Visible = False

                    'Das Einstellungsmenu anzeigen
                    ApplyPermissions(btnModule, False)
                    ' The slots 0 to 7 of blnPermissions are mapped to these eight checkboxes.
                    ' ModuleSpeichern writes them back in the same order, so both lists must
                    ' change together.
                    chkNotizen.Checked = blnPermissions(0)
                    chkMailing.Checked = blnPermissions(1)
                    chkBanking.Checked = blnPermissions(2)
                    chkDokumente.Checked = blnPermissions(3)
                    chkSerienbriefe.Checked = blnPermissions(4)
                    chkXLSExport.Checked = blnPermissions(5)
                    chkXLSImport.Checked = blnPermissions(6)
                    chkLöschen.Checked = blnPermissions(7)

                    Dim server As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")
                    server.Open()

                    lstStations.Items.Clear()

                    ' Each matching name is listed with the "modules_" prefix removed.
                    Dim command As New MySqlCommand("SELECT name FROM `system_config` WHERE name LIKE 'modules_%' ORDER BY `name` ASC", server)
                    Dim reader As MySqlDataReader = command.ExecuteReader

                    Do While reader.Read = True
                        lstStations.Items.Add(reader("name").ToString.Replace("modules_", ""))
                    Loop

                    ' The count covers the entries just loaded, because the list was cleared
                    ' before reading.
                    lblCount.Text = "Anzahl gesamt: " & lstStations.Items.Count

                    server.Close()
                Else
                    'Einstellungsmenu noch nicht anzeigen, da der angegebene Code nicht korrekt ist
                    SysInfo.AddMessage("Der angegebene Code ist falsch!", Globales.FehlerStatus.Fehler, "")
                End If

            Else
                'Modulverwaltung wird bereits angezeigt - daher ausblenden
                btnDatabase.Enabled = True
                btnSmtp.Enabled = True
                btnLog.Enabled = True

                btnModule.Checked = False
                pnlModule.Visible = False

                'Falls aktueller Inhalt obenstehend angezeigt wird, Inhalt wieder einblenden
                If Globales.strCurrentlySelected.Length > 0 Then
                    ' Without a current selection the grid stays hidden after the panel closes.
                    dgView.Visible = True
                    pnlFilters.Visible = True
                End If
                ' Closing the page restores the default permissions.
                ApplyPermissions(Nothing, False)
            End If


        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in ModulRechte() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Speichern der Applikationsmoduleinstellungen
    ''' </summary>
    ''' <remarks>Handles btnModuleSpeichern.Click</remarks>
    Private Sub ModuleSpeichern(sender As Object, e As EventArgs) Handles btnModuleSpeichern.Click

        Try

            'Laden anzeigen
            StartLoading("Speichern...")

            'Moduleinstellungen übernehmen
            blnPermissions(0) = chkNotizen.Checked
            blnPermissions(1) = chkMailing.Checked
            blnPermissions(2) = chkBanking.Checked
            blnPermissions(3) = chkDokumente.Checked
            blnPermissions(4) = chkSerienbriefe.Checked
            blnPermissions(5) = chkXLSExport.Checked
            blnPermissions(6) = chkXLSImport.Checked
            blnPermissions(7) = chkLöschen.Checked

            'Datenbankinfo aktualisieren
            Settings.SaveModuleSettings(blnPermissions)

            'Die DataGridView anzeigen
            dgView.Visible = True
            ' The grid and filters are shown here whether or not anything is selected. The hiding
            ' branch called below would only show them with a selection.
            pnlFilters.Visible = True

            'Applikationsstandard anwenden
            ApplyPermissions(Nothing, False)

            'Einstellungsseite erneut starten 
            'hier spielt es keine Rolle welche RibbonButton gesendet wird, daher: btnModule
            ModulRechte(btnModule, e)

            'Erfolgsnachricht
            SysInfo.AddMessage("Neue Modulberechtigungen erfolgreich gesetzt", Globales.FehlerStatus.OK, "")

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in ModuleSpeichern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Datenbankzugang editieren
    ''' </summary>
    ''' <remarks>Handles btnDatabase.Click</remarks>
    Private Sub DatenbankZugang(sender As Object, e As EventArgs) Handles btnDatabase.Click
        ' The same button toggles the page. Opening requires the security code; closing does not.
        Try
            'Security-Code abfragen
            Dim frm As New frmSecuritycode(4)

            'Prüfen, ob die Datenbankeinstellungen bereits angezeigt werden
            If Not pnlDatabase.Visible Then

                'Keine Datenbankeinstellungen angezeigt, prüfen ob die Einstellungsseite angezeigt werden soll
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                    'Bestehende Einstellungen anzeigen
                    Settings.LoadDatabaseSettings(sHost, sPort, sDatenbank, sUsername, sPasswort)

                    'Alle anderen Kategorien deaktivieren
                    btnEinstellungen.Enabled = False
                    btnModule.Enabled = False
                    btnSmtp.Enabled = False
                    btnLog.Enabled = False

                    'Die DataGridView ausblenden
                    btnDatabase.Checked = True
                    pnlDatabase.Visible = True
                    dgView.Visible = False
                    pnlFilters.Visible = False

                    'Das Einstellungsmenu anzeigen
                    ApplyPermissions(btnDatabase, False)
                    txtHost.Text = sHost
                    txtPort.Text = sPort
                    txtDatabase.Text = sDatenbank
                    txtUsername.Text = sUsername
                    txtPassword.Text = sPasswort
                Else
                    'Einstellungsmenu noch nicht anzeigen, da der angegebene Code nicht korrekt ist
                    SysInfo.AddMessage("Der angegebene Code ist falsch!", Globales.FehlerStatus.Fehler, "")
                End If

            Else
                'Datenbankeinstellungen werden bereits angezeigt - daher ausblenden
                btnModule.Enabled = True
                btnSmtp.Enabled = True
                btnLog.Enabled = True

                'Falls aktueller Inhalt obenstehend angezeigt wird, Inhalt wieder einblenden
                If strCurrentlySelected.Length > 0 Then
                    ' Without a current selection the grid stays hidden after the panel closes.
                    dgView.Visible = True
                    pnlFilters.Visible = True
                End If

                btnDatabase.Checked = False
                pnlDatabase.Visible = False
                ' Closing the page restores the default permissions.
                ApplyPermissions(Nothing, False)
            End If

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in DatenbankZugang() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Speichern der Datenbankzugangsdaten
    ''' </summary>
    ''' <remarks>Handles btnDatabaseSpeichern.Click</remarks>
    Private Sub DatenbankSpeichern(sender As Object, e As EventArgs) Handles btnDatabaseSpeichern.Click
        Try

            'Laden anzeigen
            StartLoading("Speichern...")

            'Datenbankeinstellungen übernehmen
            sHost = txtHost.Text
            sPort = txtPort.Text
            sDatenbank = txtDatabase.Text
            sUsername = txtUsername.Text
            sPasswort = txtPassword.Text

            'Datenbankinfo aktualisieren
            Settings.SaveDatabaseSettings(txtHost.Text, txtPort.Text, txtDatabase.Text, txtUsername.Text, txtPassword.Text)

            ' Module rights and SMTP settings are reloaded only after the new access data has been
            ' set and saved.
            blnPermissions = Settings.LoadModuleSettings()
            Settings.LoadSMTPSettings(sSMTPHost, sSMTPPort, sSMTPUsername, sSMTPPassword, sSMTPSenderAddress)

            'Erfolgsnachricht
            SysInfo.AddMessage("Es wurden erfolgreich neue Datenbankzugangsdaten hinterlegt", Globales.FehlerStatus.OK, "")

            'Die DataGridView anzeigen
            dgView.Visible = True
            ' The grid is shown here regardless of strCurrentlySelected before the page is closed
            ' below.
            pnlFilters.Visible = True

            'Einstellungsseite erneut starten
            DatenbankZugang(btnDatabase, e)

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in DatenbankSpeichern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Ansicht der letzten 1000 Log-Einträge anzeigen
    ''' </summary>
    ''' <remarks>Handles btnLog.Click</remarks>
    Private Sub SystemLog(sender As Object, e As EventArgs) Handles btnLog.Click
        ' dgLog's visibility is the toggle state. Opening requires the security code; closing does
        ' not.
        Try
            'Security-Code abfragen
            Dim frm As New frmSecuritycode(6)

            'Prüfen, ob die letzten 1000 Einträge bereits angezeigt werden
            If Not dgLog.Visible Then

                'Kein Log angezeigt, prüfen ob eingeloggt werden soll
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    'Alle anderen Kategorien deaktivieren
                    btnEinstellungen.Enabled = False
                    btnModule.Enabled = False

                    btnDatabase.Enabled = False
                    btnSmtp.Enabled = False

                    'Button aktivieren und DataGridView usw. verstecken
                    btnLog.Checked = True
                    dgView.Visible = False
                    pnlFilters.Visible = False

                    'Applikationsstandard anwenden
                    ApplyPermissions(btnLog, False)

                    ' The loading display starts only after the code has been accepted.
                    StartLoading("Laden...")

                    Dim SQLconnection As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")

                    SQLconnection.Open()

                    ' Only the newest 1000 rows are loaded, newest first by zeitpunkt.
                    Dim command As New MySqlCommand("SELECT * FROM `system_log` ORDER BY `zeitpunkt` DESC LIMIT 1000", SQLconnection)
                    Dim adapter As New MySqlDataAdapter(command)
                    Dim dt As New DataTable

                    'bindingsource für die Filteroption in der DGV
                    adapter.Fill(dt)
                    ' The grid is bound to bsLog rather than to the table directly, so filters can
                    ' be applied on the BindingSource.
                    bsLog.DataSource = dt

                    dgLog.DataSource = bsLog

                    SQLconnection.Close()

                    'DataGridView anzeigen
                    dgLog.Visible = True

                    ' The loading display ends only on this successful path.
                    EndLoading(Globales.FehlerStatus.Laden)
                Else
                    'Einstellungsmenu noch nicht anzeigen, da der angegebene Code nicht korrekt ist
                    SysInfo.AddMessage("Der angegebene Code ist falsch!", Globales.FehlerStatus.Fehler, "")
                End If
            Else
                'Button deaktivieren und Log wieder verstecken
                btnModule.Enabled = True
                btnDatabase.Enabled = True

                btnSmtp.Enabled = True

                btnLog.Checked = False
                dgLog.Visible = False
                If Globales.strCurrentlySelected.Length > 0 Then
                    ' Without a current selection the grid stays hidden after the log closes.
                    dgView.Visible = True
                    pnlFilters.Visible = True
                End If

                'Applikationsstandard anwenden
                ApplyPermissions(Nothing, False)
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in SystemLog() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens or closes the mail server settings page. Opening requires the security code; closing
    ''' does not.
    ''' </summary>
    Private Sub SMTPZugang(sender As Object, e As EventArgs) Handles btnSmtp.Click
        Try
            'Security-Code abfragen
            Dim frm As New frmSecuritycode(5)

            'Prüfen, ob die Smtpeinstellungen bereits angezeigt werden
            If Not pnlSMTP.Visible Then

                'Keine SMTP-Einstellungen angezeigt, prüfen ob die Einstellungsseite angezeigt werden soll
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                    'Bestehende Einstellungen anzeigen
                    Settings.LoadSMTPSettings(sSMTPHost, sSMTPPort, sSMTPUsername, sSMTPPassword, sSMTPSenderAddress)
                    'Das Einstellungsmenu anzeigen
                    ApplyPermissions(btnSmtp, False)
                    'Alle anderen Kategorien deaktivieren
                    btnEinstellungen.Enabled = False
                    btnModule.Enabled = False
                    btnDatabase.Enabled = False
                    btnLog.Enabled = False

                    'Die DataGridView ausblenden
                    btnSmtp.Checked = True
                    pnlSMTP.Visible = True
                    dgView.Visible = False
                    pnlFilters.Visible = False

                    txtSMTPHost.Text = sSMTPHost
                    txtSMTPPort.Text = sSMTPPort
                    txtSMTPUser.Text = sSMTPUsername
                    txtSMTPPassword.Text = sSMTPPassword
                    txtSMTPSenderAddress.Text = sSMTPSenderAddress
                Else
                    'Einstellungsmenu noch nicht anzeigen, da der angegebene Code nicht korrekt ist
                    SysInfo.AddMessage("Der angegebene Code ist falsch!", Globales.FehlerStatus.Fehler, "")
                End If

            Else
                'SMTP-Einstellungen werden bereits angezeigt - daher ausblenden
                btnModule.Enabled = True
                btnDatabase.Enabled = True
                btnLog.Enabled = True

                btnSmtp.Checked = False
                pnlSMTP.Visible = False

                'Falls aktueller Inhalt obenstehend angezeigt wird, Inhalt wieder einblenden
                If strCurrentlySelected.Length > 0 Then
                    ' Without a current selection the grid stays hidden after the page closes.
                    dgView.Visible = True
                    pnlFilters.Visible = True
                End If

                'Applikationsstandard anwenden
                ApplyPermissions(Nothing, False)
            End If

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in SMTPZugang() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")

        End Try
    End Sub
    ''' <summary>
    ''' Stores the mail server settings in the globals and the database, then closes the page
    ''' through SMTPZugang.
    ''' </summary>
    Private Sub SMTPSpeichern(sender As Object, e As EventArgs) Handles btnSMTPSpeichern.Click
        Try

            'Laden anzeigen
            StartLoading("Speichern...")

            'SMTP-Einstellungen übernehmen
            sSMTPHost = txtSMTPHost.Text
            sSMTPPort = txtSMTPPort.Text
            sSMTPUsername = txtSMTPUser.Text
            sSMTPPassword = txtSMTPPassword.Text
            sSMTPSenderAddress = txtSMTPSenderAddress.Text
            'SMTP-Einstellungen in der Datenbank aktualisieren
            Settings.SaveSMTPSettings(txtSMTPHost.Text, txtSMTPPort.Text, txtSMTPUser.Text, txtSMTPPassword.Text, sSMTPSenderAddress)


            'Erfolgsnachricht
            SysInfo.AddMessage("Es wurden erfolgreich neue Mailserverzugangsdaten hinterlegt.", Globales.FehlerStatus.OK, "")

            'Die DataGridView anzeigen
            dgView.Visible = True
            ' The grid is shown here regardless of strCurrentlySelected before the page is closed
            ' below.
            pnlFilters.Visible = True

            'Einstellungsseite erneut starten
            SMTPZugang(btnSmtp, e)

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in SMTPSpeichern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub

#End Region

End Class
