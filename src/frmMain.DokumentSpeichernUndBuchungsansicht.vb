' Lets the user edit a stored document's date, description and category, open the new-document
' menu, switch between the main grid and a bookings grid, and mark a booking as failed or
' successful. Each database action builds its own MySqlConnection from the shared connection
' fields, runs a parameterized command and closes the connection again. Errors are not rethrown
' but reported through SysInfo.AddMessage with FehlerStatus.Bug. The two booking handlers rely on
' BuchungsAnsicht having bound dgBuchungen with the columns id, erfolgreich, fehlermeldung and
' datum. They patch the selected grid row in place instead of reloading the table.
Imports System.Globalization.CultureInfo
Imports MySql.Data.MySqlClient

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

#Region "Dokumente"

    ''' <summary>
    ''' Writes the edited fields back to the `dokumente` row whose id is shown in lblID2, then hides
    ''' pnlDokumente and reloads it so the list shows the stored values.
    ''' </summary>
    Private Sub DokumentSpeichern(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDokumentSpeichern.Click
        ' The connection is declared before the Try so the Catch block can close it if Open or the
        ' command fails.
        Dim con As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            StartLoading("Speichern...")

            Dim cmd As MySqlCommand

            con.Open()
            ' If no category is selected, SelectedItem.ToString throws, and the Catch reports the
            ' error without writing anything.
            If Not (cmbKategorie.SelectedItem.ToString.StartsWith("Versicherungsnr.")) Then
                cmd = New MySqlCommand("UPDATE `dokumente` SET `zeitpunkt` = ?zeitpunkt, `beschreibung` = ?val1, `typ` = ?val2, `sekundaerschluessel` = '0' WHERE `id` = ?id;", con)
                cmd.Parameters.AddWithValue("?zeitpunkt", Mathematisches.deDatumZeitZuSQLDatumZeit(dtpDokumenteDatum.Text))
                cmd.Parameters.AddWithValue("?id", lblID2.Text)
                cmd.Parameters.AddWithValue("?val1", txtBeschreibung.Text)
                ' The type is the 1-based position in the combo box, so the third entry
                ' (SelectedIndex 2) stores typ 3. Typ 0 is left for the insurance-number branch,
                ' which also resets sekundaerschluessel to '0' here.
                cmd.Parameters.AddWithValue("?val2", cmbKategorie.SelectedIndex + 1)

            Else
                cmd = New MySqlCommand("UPDATE `dokumente` SET `zeitpunkt` = ?zeitpunkt, `beschreibung` = ?val1, `typ` = '0', `sekundaerschluessel` = ?val2 WHERE `id` = ?id;", con)
                cmd.Parameters.AddWithValue("?zeitpunkt", Mathematisches.deDatumZeitZuSQLDatumZeit(dtpDokumenteDatum.Text))
                cmd.Parameters.AddWithValue("?id", lblID2.Text)
                cmd.Parameters.AddWithValue("?val1", txtBeschreibung.Text)
                ' The entry is split at spaces and the second word is stored. For
                ' "Versicherungsnr. 4711" that gives {"Versicherungsnr.", "4711"} and stores
                ' "4711". An entry without a space makes GetValue(1) throw, which lands in the
                ' Catch.
                cmd.Parameters.AddWithValue("?val2", cmbKategorie.SelectedItem.ToString.Split(Chr(32)).GetValue(1))

            End If
            cmd.ExecuteNonQuery()
            con.Close()

            SysInfo.AddMessage("Das Dokument wurde erfolgreich editiert.", FehlerStatus.OK, "")
            SystemLogEntry("Dokument '" & lblID2.Text & "' zu Mitgliedsnr. '" & lblMitgliedID2.Text & "' verändert")

            ' und dann noch die pnlDokumente ausblenden und erneut laden
            pnlDokumente.Visible = False
            ' Reloads the documents panel by calling the documents button handler directly,
            ' passing btnDokumente as the sender.
            DokumenteHandler(btnDokumente, e)

        Catch ex As Exception
            con.Close()
            SysInfo.AddMessage("Es ist ein Fehler in DokumentSpeichern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    Private Sub DokumentNeuMenüÖffnen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDokumentNeu.Click
        Try
            ' The horizontal frame size is split evenly between both sides. Because "/" yields a
            ' Double that is rounded into the Integer, a difference of 16 gives 8, and 17 gives
            ' 8.5, which rounds to even, 8.
            Dim linksrechtsrand As Integer = (Width - ClientSize.Width) / 2
            ' Takes the outer height minus the client height, then subtracts the two side-border
            ' widths. With Height 639, ClientSize.Height 600 and a border of 8, that is 39 - 16 =
            ' 23.
            Dim rest As Integer = Height - ClientSize.Height - (2 * linksrechtsrand)
            ' Builds a screen point from the form's own position plus the frame offsets,
            ' pnlNotizen.Top and the button's Y, with fixed nudges of 36 and -18. This way the
            ' menu opens next to btnDokumentNeu.
            Dim pos As New Drawing.Point(Left + linksrechtsrand + 36, Top + rest + pnlNotizen.Top + btnDokumentNeu.Location.Y - 18)

            ' und anzeigen
            menuNeuesDokument.Show(pos)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in DokumentNeuMenüÖffnen() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Toggles between the main grid and the bookings grid. When opening, it reloads the bookings
    ''' for the current group type, rebuilds the columns and reapplies the booking filters.
    ''' </summary>
    Private Sub BuchungsAnsicht(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuchungsAnsicht.Click
        Dim con As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            ' The visibility states are all derived from the new dgBuchungen.Visible. pnlFilters2
            ' follows the bookings grid, dgView and pnlFilters take the opposite state, and the
            ' mailing grid and its filters are hidden either way.
            dgBuchungen.Visible = Not (dgBuchungen.Visible)
            pnlFilters2.Visible = dgBuchungen.Visible
            dgView.Visible = Not (dgBuchungen.Visible)
            pnlFilters.Visible = Not (dgBuchungen.Visible)
            btnBuchungsAnsicht.Checked = dgBuchungen.Visible
            dgMailing.Visible = False
            pnlFilters3.Visible = False

            If dgBuchungen.Visible Then
                ' Buchungsansicht soll aufgehen
                ApplyPermissions(btnBuchungsAnsicht, False)

                ' Laden und so
                StartLoading("Laden...")

                Dim cmd As MySqlCommand

                con.Open()
                ' A selection starting with "verband" joins member rows with `table` = '1';
                ' anything else joins policyholders with `table` = '2' and adds
                ' verwaltungsgebuehr. In both queries the CASE shows the text 'erfolgreich' for
                ' erfolgreich = '1' and otherwise the stored error message. The newest id comes
                ' first.
                If (strCurrentlySelected.StartsWith("verband")) Then
                    cmd = New MySqlCommand(
                        "SELECT T1.`id`, T1.`datum`, T1.`verwendungszweck`, CAST(T1.`betrag` AS decimal(10,2)) AS `betrag`, T1.`erfolgreich`, (CASE T1.`erfolgreich` WHEN '1' THEN 'erfolgreich' ELSE T1.`fehlermeldung` END) AS `fehlermeldung`, T1.`methode`, T1.`realkonto`, T1.`fremdschluessel`, T2.name, T2.bank_inhaber, T2.bank_blz, T2.bank_konto, T2.sepa_unterrichtung, CAST(T1.`zusatzbeitrag` AS decimal(10,2)) AS `zusatzbeitrag`, T1.zielkonto FROM `buchungen` T1, `verbandsmitglieder` T2 WHERE T2.id = T1.fremdschluessel AND T1.`table` = '1' ORDER BY `id` DESC",
                        con
                    )
                Else
                    cmd = New MySqlCommand(
                        "SELECT T1.`id`, T1.`datum`, T1.`verwendungszweck`, CAST(T1.`betrag` AS decimal(10,2)) AS `betrag`, T1.`erfolgreich`, (CASE T1.`erfolgreich` WHEN '1' THEN 'erfolgreich' ELSE T1.`fehlermeldung` END) AS `fehlermeldung`, T1.`methode`, T1.`realkonto`, T1.`fremdschluessel`, T2.vn_name, T2.bank_inhaber, T2.bank_blz, T2.bank_konto, T2. sepa_unterrichtung, CAST(T1.`verwaltungsgebuehr` AS decimal(10,2)) AS `verwaltungsgebuehr`, CAST(T1.`zusatzbeitrag` AS decimal(10,2)) AS `zusatzbeitrag`, T1.zielkonto FROM `buchungen` T1, `versicherungsnehmer` T2 WHERE T2.id = T1.fremdschluessel AND T1.`table` = '2' ORDER BY `id` DESC",
                        con
                    )
                End If
                Dim adap As New MySqlDataAdapter(cmd)
                Dim dt As New DataTable

                adap.Fill(dt)

                ' blnDIChange stays False while the grid is rebuilt and is set back to True just
                ' before Einfärben runs.
                blnDIChange = False
                ' Mono: das Raster behielte sonst die Spalten der anderen Gruppenart (name statt vn_name); es baut sie
                ' für die neue Tabelle neu auf, wie dgView im ComboHandler, und die Filterboxen der alten Spalten gehen vorher.
                pnlFilters2.Controls.Clear()
                dgBuchungen.DataSource = Nothing
                dgBuchungen.Columns.Clear()
                bsBuchung.DataSource = dt
                ' Clears any earlier row filter on the binding source;
                ' UpdateViewWithFiltersBUCHUNG applies the chosen filters again after the columns
                ' are set up.
                bsBuchung.Filter = ""
                dgBuchungen.DataSource = bsBuchung

                ' Spalten einrichten
                ' Mono: Columns(Name) unterscheidet Groß-/Kleinschreibung, beim erneuten Öffnen steht hier noch die Spalte "Erfolgreich"
                dgBuchungen.Columns.RemoveAt(dgBuchungen.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Name.ToLower = "erfolgreich").Index)
                Dim chkc As New DataGridViewCheckBoxColumn
                chkc.DataPropertyName = "Erfolgreich"
                chkc.HeaderText = "Erfolgreich"
                chkc.Name = "Erfolgreich"
                chkc.DisplayIndex = 1
                dgBuchungen.Columns.Add(chkc)

                ' The column names here must match the aliases in the SQL above. A name that is
                ' absent returns Nothing and throws on HeaderText.
                dgBuchungen.Columns("id").HeaderText = "Transaktionsnr."
                dgBuchungen.Columns("verwendungszweck").HeaderText = "Verwendungszweck"
                dgBuchungen.Columns("datum").HeaderText = "Datum"
                dgBuchungen.Columns("betrag").HeaderText = "Buchungsbetrag"
                dgBuchungen.Columns("fehlermeldung").HeaderText = "Status"
                dgBuchungen.Columns("methode").HeaderText = "Verfahren"
                dgBuchungen.Columns("realkonto").HeaderText = "abgebucht von"
                dgBuchungen.Columns("bank_blz").HeaderText = "akt. BLZ"
                dgBuchungen.Columns("bank_inhaber").HeaderText = "akt. Kontoinhaber"
                dgBuchungen.Columns("bank_konto").HeaderText = "akt. Kontonr."
                ' Only the query for the chosen group type has these columns, so the branch must
                ' use the same test as the query selection above.
                If (strCurrentlySelected.StartsWith("verband")) Then
                    dgBuchungen.Columns("fremdschluessel").HeaderText = "Mitgliedsnr."
                    dgBuchungen.Columns("name").HeaderText = "Mitglied"
                Else
                    dgBuchungen.Columns("fremdschluessel").HeaderText = "Versicherungsnr."
                    dgBuchungen.Columns("vn_name").HeaderText = "Versicherungsnehmer"
                    dgBuchungen.Columns("verwaltungsgebuehr").HeaderText = "davon Verw.geb"
                End If
                dgBuchungen.Columns("zusatzbeitrag").HeaderText = "davon Zusatzbeitrag"
                dgBuchungen.Columns("zielkonto").HeaderText = "Eingangskonto"
                dgBuchungen.Columns("sepa_unterrichtung").HeaderText = "SEPA Unterrichtung"

                dgBuchungen.AutoResizeColumns()

                blnDIChange = True
                Einfärben(sender, Nothing)

                ' und mit den gewählten filtern auffüllen
                UpdateViewWithFiltersBUCHUNG()

                con.Close()
                EndLoading(FehlerStatus.Laden)
            Else
                ' zurück zur Hauptansicht
                ApplyPermissions(Nothing, False)
                ' Closing the bookings view restores the permissions and the main grid with its
                ' own fields and filters.
                UpdateViewWithFieldsAndFilters()
            End If
        Catch ex As Exception
            con.Close()
            SysInfo.AddMessage("Es ist ein Fehler in BuchungsAnsicht() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' When Enter is released in txtGrund, marks the first selected booking as failed, stores the
    ''' typed text as the reason and sets datum to the server's NOW(). LIMIT 1 caps the update to a
    ''' single row.
    ''' </summary>
    Private Sub ErfolglosMitGrund(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGrund.KeyUp
        Try
            If (e.KeyCode = Keys.Enter) Then
                If dgBuchungen.SelectedRows.Count > 0 Then
                    StartLoading("Laden...")

                    Dim cmd As MySqlCommand
                    Dim con As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")

                    con.Open()

                    ' Only the first entry of SelectedRows is changed, even when several rows are
                    ' selected.
                    Dim strID As String = dgBuchungen.SelectedRows.Item(0).Cells.Item("id").Value
                    cmd = New MySqlCommand("UPDATE `buchungen` SET `erfolgreich` = '0', `fehlermeldung` = ?val1, `datum` = NOW() WHERE `id` = ?id LIMIT 1;", con)
                    cmd.Parameters.AddWithValue("?id", strID)
                    cmd.Parameters.AddWithValue("?val1", txtGrund.Text)
                    cmd.ExecuteNonQuery()

                    con.Close()

                    ' The row is updated locally to match the database instead of reloading the
                    ' whole table. The grid gets only the date as dd.MM.yyyy, while the server
                    ' stores the full timestamp.
                    dgBuchungen.SelectedRows.Item(0).Cells.Item("erfolgreich").Value = 0
                    dgBuchungen.SelectedRows.Item(0).Cells.Item("fehlermeldung").Value = txtGrund.Text
                    dgBuchungen.SelectedRows.Item(0).Cells.Item("datum").Value = DateTime.Now.ToString("dd.MM.yyyy")

                    SystemLogEntry("Buchung '" & strID & "' als erfolglos markiert")

                    Einfärben(sender, Nothing)
                    menuBuchungen.Hide()

                    EndLoading(FehlerStatus.OK)
                End If
            End If
            ' These two calls run on every key release in txtGrund, not only after Enter.
            dgBuchungen.AutoResizeColumns()
            RedrawFilterboxesBUCHUNG()
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in ErfolglosMitGrund() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of ErfolglosMitGrund for the context menu. It sets erfolgreich to '1' and the
    ''' date to NOW(), and leaves the stored fehlermeldung untouched.
    ''' </summary>
    Private Sub Erfolgreich(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlsErfolgreichMarkierenToolStripMenuItem.Click
        Try
            If dgBuchungen.SelectedRows.Count > 0 Then
                StartLoading("Laden...")

                Dim cmd As MySqlCommand
                Dim con As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")

                con.Open()

                Dim strID As String = dgBuchungen.SelectedRows.Item(0).Cells.Item("id").Value
                cmd = New MySqlCommand("UPDATE `buchungen` SET `erfolgreich` = '1', `datum` = NOW() WHERE `id` = ?id LIMIT 1;", con)
                cmd.Parameters.AddWithValue("?id", strID)
                cmd.ExecuteNonQuery()

                con.Close()

                dgBuchungen.SelectedRows.Item(0).Cells.Item("erfolgreich").Value = 1
                ' Shows "erfolgreich" as the status text, the same text the query's CASE yields
                ' for successful rows, so the row looks as it would after a reload.
                dgBuchungen.SelectedRows.Item(0).Cells.Item("fehlermeldung").Value = "erfolgreich"
                dgBuchungen.SelectedRows.Item(0).Cells.Item("datum").Value = DateTime.Now.ToString("dd.MM.yyyy")

                SystemLogEntry("Buchung '" & strID & "' als erfolgreich markiert")

                Einfärben(sender, Nothing)
                menuBuchungen.Hide()

                EndLoading(FehlerStatus.OK)
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in Erfolgreich() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
#End Region

End Class
