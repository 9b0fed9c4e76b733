' Handles sending a single email from the detail view, reopening the saved recipient view of a
' past mailing, exporting the grid to Excel and opening the Excel import panel. Einzelmail fills a
' frmEmail dialog from the database, hands the result to Mailing.SendMassMail and then writes a
' mailhistory row. It also stores an "id=…;" filter string in that row, which
' FilterAnsichtUndInhaltAnsichtVonMailverlauf later splits back into the filter text boxes. Every
' handler opens its own MySqlConnection from the shared connection settings. Everything hangs on
' strCurrentlySelected: a "verband" or "versicherung" prefix picks the tables, columns and
' recipient type, and anything else is treated as the general mailing list.
Imports MySql.Data.MySqlClient

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' These start buttons are disabled each time the import panel is opened in XLSImportHandler.
    ''' </summary>
    Friend WithEvents btnStartImportMitglieder As Button
    Friend WithEvents gbImportVersicherungen As GroupBox
    Friend WithEvents btnStartImportVersicherungen As Button

    ''' <summary>
    ''' Wird ausgelöst, wenn in der Detailansicht auf den Button 'Email' geklickt wird.
    ''' </summary>
    Private Sub Einzelmail(sender As Object, e As EventArgs) Handles btnEmailEinzel.Click, btnMailing1.Click, btnMailing2.Click, btnMailing3.Click
        ' Any exception, including a missing selected row in dgView, ends in the Catch block and
        ' is reported through SysInfo as a bug message.
        Try
            Dim frmEmail As New frmEmail

            Dim dbMySQL As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
            dbMySQL.Open()

            'Daten (Signatur und Absender) anhand der aktuell ausgewählten Datenbank (Verband, Versicherung, Alle) aus der Datenbank laden:
            If strCurrentlySelected.StartsWith("verband") Then
                ' The id is the part of strCurrentlySelected after the last underscore, so a
                ' selection such as "verband_7" queries id "7".
                Dim cmd As New MySqlCommand("SELECT signatur, absender FROM verbaende WHERE id = ?id LIMIT 1", dbMySQL)
                cmd.Parameters.AddWithValue("?id", strCurrentlySelected.Split("_").Last)
                Dim dr As MySqlDataReader = cmd.ExecuteReader
                If dr.Read Then
                    ' Two line breaks go in front of the signature so the message text starts
                    ' above it; strNachricht later takes this whole text, signature included.
                    frmEmail.txtEmail.Text = vbNewLine & vbNewLine & dr.Item("signatur").ToString
                    frmEmail.txtSender.Text = dr.Item("absender").ToString
                End If
                dr.Close()
            ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                Dim cmd As New MySqlCommand("SELECT signatur, absender FROM versicherungen WHERE id = ?id LIMIT 1", dbMySQL)
                cmd.Parameters.AddWithValue("?id", strCurrentlySelected.Split("_").Last)
                Dim dr As MySqlDataReader = cmd.ExecuteReader
                If dr.Read Then
                    frmEmail.txtEmail.Text = vbNewLine & vbNewLine & dr.Item("signatur").ToString
                    frmEmail.txtSender.Text = dr.Item("absender").ToString
                End If
                dr.Close()
            End If

            ' A blank sender only produces an error message here; execution goes on and the dialog
            ' still opens.
            If frmEmail.txtSender.Text.Trim.Length = 0 Then
                SysInfo.AddMessage("Fehler beim Senden: Es wurde keine Absenderadresse angegeben. Sendevorgang wird abgebrochen!", FehlerStatus.Fehler, "")
            End If

            Dim cmdSelectSMTPConfig As New MySqlCommand("SELECT value FROM system_config WHERE name = 'smtp_senderaddress' LIMIT 1", dbMySQL)
            ' The configured SMTP sender address is prefilled as reply-to; ExecuteScalar returns
            ' only the first column of the first row.
            frmEmail.txtReplyto.Text = cmdSelectSMTPConfig.ExecuteScalar

            'Einzelmail entweder an die hinzugefügte Email eines Mitglieds oder Sekundärkontakts (aus der allgemeiner Mailingliste) adressieren
            If strCurrentlySelected.StartsWith("verband") Then
                ' The recipient column depends on the table: email for members, vn_email for
                ' policy holders, adresse for the mailing list; SelectedRows(0) assumes at least
                ' one selected row.
                frmEmail.txtEmpfänger.Text = dgView.SelectedRows(0).Cells("email").Value.ToString
                frmEmail.txtEmpfänger.Enabled = True
            ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                frmEmail.txtEmpfänger.Text = dgView.SelectedRows(0).Cells("vn_email").Value.ToString
                frmEmail.txtEmpfänger.Enabled = True
            Else
                frmEmail.txtEmpfänger.Text = dgView.SelectedRows(0).Cells("adresse").Value.ToString
                frmEmail.txtEmpfänger.Enabled = True
            End If

            'Filterinformationen erstellen und für die Filterung der Historysatzung verwenden
            Dim strFilters As New Text.StringBuilder
            ' This single "id=<value>;" entry is saved in mailhistory.filters and split on ";" and
            ' "=" when the recipient list is reopened from the mailing history.
            strFilters.AppendLine("id=" & dgView.SelectedRows(0).Cells("id").Value.ToString & ";")

            ' Nothing is sent or stored unless the dialog returns OK; the connection is still
            ' closed afterwards.
            If frmEmail.ShowDialog = DialogResult.OK Then
                StartLoading("Senden...")
                Dim liErhalterIDs As New List(Of Integer)
                Dim intErhalterTyp As Integer = 0
                Dim strEmpfaenger As String = frmEmail.txtEmpfänger.Text

                If strCurrentlySelected.StartsWith("verband") Then
                    ' The recipient type is 1 for members, 3 for policy holders and 2 for mailing
                    ' list entries; it is written to the `table` column of the note created below.
                    intErhalterTyp = 1
                    liErhalterIDs.Add(dgView.SelectedRows(0).Cells("id").Value.ToString)
                ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                    intErhalterTyp = 3
                    liErhalterIDs.Add(dgView.SelectedRows(0).Cells("id").Value.ToString)
                Else
                    intErhalterTyp = 2
                    liErhalterIDs.Add(dgView.SelectedRows(0).Cells("id").Value.ToString)
                End If

                Dim liAnhänge As New List(Of String)
                For Each item In frmEmail.lvAttachments.Items
                    ' Each attachment entry is taken from the Tag of the list view item, not from
                    ' its displayed text.
                    liAnhänge.Add(CType(item, ListViewItem).Tag)
                Next
                ' This variable holds the message body from txtEmail, including
                ' the prefilled signature.
                Dim strNachricht = frmEmail.txtEmail.Text

                ' The address from the recipient text box is passed along, so an edited recipient
                ' overrides the grid value; the returned count is stored in mailhistory.empfaenger
                ' and checked against 1 further down.
                Dim lngGesendet As Long = Mailing.SendMassMail(frmEmail.txtSender.Text, frmEmail.txtReplyto.Text, frmEmail.txtSubject.Text, strNachricht, liAnhänge, dgView, True, AddressOf CallBackProgressBar, frmEmail.chkSelfsend.Checked, strEmpfaenger)
                Dim intGesendet As Integer = lngGesendet

                ' Inserting '0' into `id` lets MySQL assign the next auto-increment value, which
                ' LastInsertedId then reads back for the note reference.
                Dim cmd As New MySqlCommand("INSERT INTO mailhistory (`id`, `datum`, `betreff`, `empfaenger`, `empfaenger_einzel`, `inhalt`, `tabelle`, `filters`) VALUES ('0', NOW(), ?val1, ?val2, ?val3, ?val4, ?val5, ?val6)", dbMySQL)
                ' Every euro sign in the subject and body is replaced by the text xxEUROxx before
                ' storage.
                cmd.Parameters.AddWithValue("?val1", frmEmail.txtSubject.Text.Replace("€", "xxEUROxx"))
                cmd.Parameters.AddWithValue("?val2", intGesendet)
                cmd.Parameters.AddWithValue("?val3", strEmpfaenger)
                cmd.Parameters.AddWithValue("?val4", strNachricht.Replace("€", "xxEUROxx"))
                cmd.Parameters.AddWithValue("?val5", strCurrentlySelected)
                cmd.Parameters.AddWithValue("?val6", strFilters.ToString)
                cmd.ExecuteNonQuery()
                Dim intMailingID As Long = cmd.LastInsertedId

                ' With the newsletter box checked, the recipient's address gets a deactivation
                ' date of NOW() in the table that matches the current selection.
                If frmEmail.chkNewsletter.Checked Then
                    If strCurrentlySelected.StartsWith("verband") Then
                        'Sekundäradresse bei Mitglied als Newsletter deaktivieren
                        cmd = New MySqlCommand("UPDATE verbandsmitglieder SET email_deaktivierungsdatum = NOW() WHERE id = '" & liErhalterIDs(0) & "'", dbMySQL)
                    ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                        'Sekundäradresse bei versicherungsnehmer als Newsletter deaktivieren
                        cmd = New MySqlCommand("UPDATE versicherungsnehmer SET vn_email_deaktivierungsdatum = NOW() WHERE id = '" & liErhalterIDs(0) & "'", dbMySQL)
                    Else
                        'Newsletter-Checkbox in Datenbank eintragen
                        cmd = New MySqlCommand("UPDATE mailingliste SET adresse_deaktivierungsdatum = NOW() WHERE id = '" & liErhalterIDs(0) & "'", dbMySQL)
                    End If
                    ' Runs whichever UPDATE the branch above built; the id is the single entry in
                    ' liErhalterIDs.
                    cmd.ExecuteNonQuery()
                End If

                ' The loading state ends before the optional note prompt, so the question is not
                ' shown during the progress display.
                EndLoading(FehlerStatus.Laden)

                ' The note prompt only appears when the first permission flag is set.
                If blnPermissions(0) = True Then
                    If MsgBox("NOAH kann nun beim Empfänger eine Notiz mit dem Mailinhalt in der Gruppe 'gesendete Emails' des Notizmoduls anlegen." & vbNewLine & "Möchten Sie dies tun?", MsgBoxStyle.YesNo, "Das Notizmodul ist aktiviert!") = MsgBoxResult.Yes Then
                        ' The note links to the recipient through the type number and id, with typ
                        ' '99'; its text "#EMAIL" plus the mailhistory id ties it to the stored
                        ' mail.
                        cmd = New MySqlCommand("INSERT INTO notizen (`id`, `table`, `fremdschluessel`, `zeitpunkt`, `notiz`, `beschreibung`, `typ`) VALUES ('0', '" & intErhalterTyp & "', '" & liErhalterIDs(0) & "', NOW(), ?val1, ?val2, '99')", dbMySQL)
                        cmd.Parameters.AddWithValue("?val1", "#EMAIL" & intMailingID)
                        cmd.Parameters.AddWithValue("?val2", frmEmail.txtSubject.Text.Replace("€", "xxEUROxx"))
                        cmd.ExecuteNonQuery()
                    End If
                End If

                ' The success message and log entry only appear when the send count is exactly 1.
                If intGesendet = 1 Then
                    SysInfo.AddMessage("Email erfolgreich an Empfänger gesendet.", FehlerStatus.OK, "")
                    SystemLogEntry("Einzelemail gesendet")
                End If

                dgBuchungen.Visible = False
                pnlFilters2.Visible = False
                dgMailing.Visible = False
                pnlFilters3.Visible = False

                ' After sending, the booking and mailing grids are hidden and the mailing history
                ' view is rebuilt, with btnEmailliste as the sender.
                MailingVerlauf(btnEmailliste, Nothing)
            End If

            dbMySQL.Close()
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in Einzelmail() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Progress callback for SendMassMail: the fraction is scaled to a whole percentage, so a call
    ''' with 0.456 and "Senden" shows "Senden... (45%)".
    ''' </summary>
    Friend Sub CallBackProgressBar(sngProgress As Single, strProgress As String)
        StartLoading(strProgress & "... (" & CInt(Math.Floor(sngProgress * 100)) & "%)")
    End Sub

    ''' <summary>
    ''' Wird ausgelöst, wenn in der Mailing-Datagridview auf das Icon 'Empfängerliste anzeigen' geklickt wird.
    ''' </summary>
    Private Sub FilterAnsichtUndInhaltAnsichtVonMailverlauf(sender As Object, e As DataGridViewCellEventArgs) Handles dgMailing.CellContentClick
        'Anzeige der Empfängerliste aktualisieren und dabei die gleichen Filter wie beim Sendevorgang anwenden
        If dgMailing.Columns(e.ColumnIndex).Name = "empfängerliste" Then
            ' Only clicks in the columns "empfängerliste" and "inhalt_anzeigen" do anything;
            ' clicks in other columns are ignored.
            Dim strTabelle As String = dgMailing.Rows(e.RowIndex).Cells("tabelle").Value
            ' The saved filter string splits on ";" into "key=value" parts; a stored "id=12;"
            ' followed by a line break yields "id=12" and a trailing line-break part.
            Dim arrFilters() As String = dgMailing.Rows(e.RowIndex).Cells("filters").Value.ToString.Split(";")

            ' Rows with an empty table name leave the current view unchanged.
            If Not strTabelle = "" Then
                'Die gespeicherte Tabelle auswählen und sämtliche Filter (auch die angewandten Suchfilter) auf die Ansicht anwenden
                dgMailing.Visible = False
                pnlFilters3.Visible = False
                dgView.Visible = True
                pnlFilters.Visible = True
                btnEmailliste.Checked = False
                ' The ribbon entry whose Tag equals the stored table name is clicked in code, so
                ' the same view loads as when the mailing was sent.
                ApplyPermissions(Nothing, False)
                For Each rbitem As RibbonItem In cmbSelect.DropDownItems
                    If rbitem.Tag = strTabelle Then
                        CType(rbitem, RibbonButton).OnClick(Nothing)
                        cmbSelect.Text = rbitem.Text
                        Exit For
                    End If
                Next
                ' The filter text boxes are filled only after the table switch and the view
                ' update.
                UpdateViewWithFieldsAndFilters()
                For Each txtControl As TextBox In pnlFilters.Controls
                    For Each strFilter As String In arrFilters
                        ' A text box receives a value when its Tag equals the trimmed key before
                        ' "="; the value is the text after the last "=", so "id=12" puts "12" into
                        ' the box tagged "id".
                        If txtControl.Tag = strFilter.Split("=").First.Trim Then
                            txtControl.Text = strFilter.Split("=").Last
                        End If
                    Next
                Next
            End If
        ElseIf dgMailing.Columns(e.ColumnIndex).Name = "inhalt_anzeigen" Then
            ' This branch shows the stored message body in a modal text viewer with the cursor at
            ' the start and nothing selected.
            Dim strInhalt As String = dgMailing.Rows(e.RowIndex).Cells("inhalt").Value
            Dim frmView As New frmTextView
            frmView.txtText.Text = strInhalt
            frmView.txtText.Select(0, 0)
            frmView.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Wird ausgelöst, wenn der Exportbutton angeklickt wurde
    ''' </summary>
    Private Sub XLSAnsichtExportieren(sender As Object, e As EventArgs) Handles btnExport.Click
        Try
            StartLoading("Generieren...")
            ' The Excel processes are closed only after the export has returned; if the export
            ' throws, the Catch block runs and EndLoading is skipped.
            MSExcel.AnsichtExportieren(dgView)
            MSExcel.AlleExcelProzesseKillen()
            SystemLogEntry("Exceldokument exportiert")
            EndLoading(FehlerStatus.OK)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in AnsichtExportieren() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Importmodul öffnen
    ''' </summary>
    Private Sub XLSImportHandler(sender As Object, e As EventArgs) Handles btnImport.Click
        Try
            ' Every click toggles the import panel; the data grid and the filter panel always take
            ' the opposite visibility, and the import button's checked state follows the panel.
            pnlXLSImport.Visible = Not pnlXLSImport.Visible
            dgView.Visible = Not pnlXLSImport.Visible
            pnlFilters.Visible = Not pnlXLSImport.Visible
            btnImport.Checked = pnlXLSImport.Visible
            ' The panel is sized to the form minus fixed margins of 18 and 176 pixels.
            pnlXLSImport.Size = New Point(Me.Width - 18, Me.Height - 176)
            If pnlXLSImport.Visible = True Then
                ApplyPermissions(btnImport, False)

                'Ausgewählte Datei auf null setzen
                txtXLSPfad.Clear()

                'Binding-Source und Datagridview zurücksetzen
                bsXLSImport.DataSource = Nothing
                ' The preview grid is rebound to an empty binding source, which clears any file
                ' loaded earlier.
                dgXLSvorschau.DataSource = bsXLSImport

                'Combo-Boxen mit Tabellenfelder-Namen löschen
                For Each cntMitgliedFeld As Control In gbImportMitglieder.Controls
                    ' Only controls whose names start with "cmb" are treated as combo boxes and
                    ' emptied; the other controls in the group box stay as they are.
                    If cntMitgliedFeld.Name.StartsWith("cmb") Then
                        CType(cntMitgliedFeld, ComboBox).Items.Clear()
                    End If
                Next

                For Each cntVersicherungFeld As Control In gbImportVersicherungen.Controls
                    If cntVersicherungFeld.Name.StartsWith("cmb") Then
                        CType(cntVersicherungFeld, ComboBox).Items.Clear()
                    End If
                Next

                For Each cntEmailFeld As Control In gbImportEmail.Controls
                    If cntEmailFeld.Name.StartsWith("cmb") Then
                        CType(cntEmailFeld, ComboBox).Items.Clear()
                    End If
                Next

                Dim liMitgliedFelderTypen(3) As Boolean

                Dim dbMySQL As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
                dbMySQL.Open()

                'Bezeichnungen der Zusatzspalten aus der Datenbank laden
                Dim cmdSelectZusatzFelder As New MySqlCommand("SELECT * FROM spaltennamen WHERE verbandspalte > '0' ORDER BY verbandspalte ASC", dbMySQL)
                Dim drZusatzfelder As MySqlDataReader = cmdSelectZusatzFelder.ExecuteReader
                Dim intZusatzCounter As Integer = 1
                While drZusatzfelder.Read

                    'Die label-Bezeichner mit den Daten aus der DB befüllen
                    gbImportMitglieder.Controls.Find("lblXLSImportZusatzspalte" & intZusatzCounter, True).First.Text = drZusatzfelder.Item("feld_bezeichnung")
                    ' The field type is kept in the label's Tag as text, next to its display name.
                    gbImportMitglieder.Controls.Find("lblXLSImportZusatzspalte" & intZusatzCounter, True).First.Tag = drZusatzfelder.Item("feld_typ").ToString

                    intZusatzCounter += 1
                End While
                drZusatzfelder.Close()


                ' Fills the policy holder labels lblXLSImportVZusatzspalte1, 2, … in the same way,
                ' from rows with a versicherungspalte above zero.
                cmdSelectZusatzFelder = New MySqlCommand("SELECT * FROM spaltennamen WHERE versicherungspalte > '0' ORDER BY versicherungspalte ASC", dbMySQL)
                drZusatzfelder = cmdSelectZusatzFelder.ExecuteReader
                intZusatzCounter = 1
                While drZusatzfelder.Read

                    'Die label-Bezeichner mit den Daten aus der DB befüllen
                    gbImportVersicherungen.Controls.Find("lblXLSImportVZusatzspalte" & intZusatzCounter, True).First.Text = drZusatzfelder.Item("feld_bezeichnung")
                    gbImportVersicherungen.Controls.Find("lblXLSImportVZusatzspalte" & intZusatzCounter, True).First.Tag = drZusatzfelder.Item("feld_typ").ToString

                    intZusatzCounter += 1
                End While
                drZusatzfelder.Close()
                dbMySQL.Close()

                'Start-Import-Buttons deaktivieren
                btnStartImportMitglieder.Enabled = False
                ' All three start buttons stay disabled until something else in the import
                ' workflow enables them again.
                btnStartImportVersicherungen.Enabled = False
                btnStartImportEmail.Enabled = False

                ' The import type selector is reset to its first entry each time the panel opens.
                cmbImportType.SelectedIndex = 0
            Else
                'Alle Excel Prozesse schließen, die über NOAH geöffnet wurden (und nicht mehr gebraucht werden)
                MSExcel.AlleExcelProzesseKillen()
                ApplyPermissions(Nothing, False)
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in XLSImportHandler() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Files durchsuchen öffnen
    ''' Die ausgewählte Datei wird in das InputField geschrieben
    ''' </summary>
    Private Sub XLSPfadDurchsuchen(sender As Object, e As EventArgs) Handles btnXLSPfad.Click
        ' The dialog only offers .xls and .xlsx workbooks.
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Excel-Arbeitsmappen (*.xls,*.xlsx)|*.xls;*.xlsx"

        If ofd.ShowDialog = DialogResult.OK Then
            ' The path field is only overwritten on OK; cancelling keeps any previously chosen
            ' path.
            txtXLSPfad.Text = ofd.FileName
        End If
    End Sub

End Class
